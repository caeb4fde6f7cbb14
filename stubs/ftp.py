# Stand-in for the FTP download server (files.example): Debian's pyftpdlib serving a folder of zips to the code's download user only.
# Any other user, such as the licence host's (payroll-vendor.example, clave.txt), is refused.
# Usage: python3 stubs/ftp.py [folder]   (default /tmp/ftp-mironix; listens on 127.0.0.1:21)
import logging
import os
import sys

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

carpeta = sys.argv[1] if len(sys.argv) > 1 else "/tmp/ftp-mironix"
os.makedirs(carpeta, exist_ok=True)

# The download users, as the code names them (user, password); read-only.
USUARIOS = [("YOUR_FTP_USER", "YOUR_FTP_PASSWORD"), ("<ftp-user>", "<ftp-password>"), ("FTP_USER", "FTP_PASSWORD")]

autorizador = DummyAuthorizer()
for usuario, clave in USUARIOS:
    autorizador.add_user(usuario, clave, carpeta, perm="elr")

FTPHandler.authorizer = autorizador
logging.basicConfig(level=logging.WARNING)
FTPServer(("127.0.0.1", 21), FTPHandler).serve_forever()
