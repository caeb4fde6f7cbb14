# Stand-in for the SMTP servers that clsCDOmail sends to: saves every message it receives as FOLDER/N.eml.
# Usage: python3 stubs/smtp_prueba.py [FOLDER]   (Debian's python3-aiosmtpd; as root, it binds 127.0.0.1:25, 465, 587)
# Port 465 speaks TLS from the connection on, 25 and 587 offer STARTTLS. Its certificate comes from a CA made here
# (FOLDER/ca.crt) that is added to Mono's trust store of this user (cert-sync --user). AUTH takes any login and
# writes the user name in the saved message's first line (X-Login).
import os, ssl, subprocess, sys, time
from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult

carpeta = sys.argv[1] if len(sys.argv) > 1 else "/tmp/correo-prueba"
os.makedirs(carpeta, exist_ok=True)
nombres = ["localhost", "smtp.gmail.com", "smtp.prodigy.net.mx", "smtp.mail.yahoo.com", "smtp.office365.com",
           "smtp.hostinger.com", "smtp.infinitummail.com"]
ca, cer, llave = (os.path.join(carpeta, n) for n in ("ca.crt", "servidor.crt", "servidor.key"))
if not os.path.exists(cer):
    def openssl(*args):
        subprocess.run(["openssl", *args], check=True, capture_output=True)
    openssl("req", "-x509", "-newkey", "rsa:2048", "-nodes", "-days", "3650", "-subj", "/CN=SMTP de prueba CA",
            "-keyout", os.path.join(carpeta, "ca.key"), "-out", ca)
    openssl("req", "-newkey", "rsa:2048", "-nodes", "-subj", "/CN=localhost", "-keyout", llave,
            "-out", os.path.join(carpeta, "servidor.csr"))
    with open(os.path.join(carpeta, "san.cnf"), "w") as f:
        f.write("subjectAltName=" + ",".join("DNS:" + n for n in nombres) + ",IP:127.0.0.1\n")
    openssl("x509", "-req", "-days", "3650", "-in", os.path.join(carpeta, "servidor.csr"), "-CA", ca,
            "-CAkey", os.path.join(carpeta, "ca.key"), "-CAcreateserial", "-extfile", os.path.join(carpeta, "san.cnf"),
            "-out", cer)
subprocess.run(["cert-sync", "--quiet", "--user", ca], check=True)

contexto = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
contexto.load_cert_chain(cer, llave)


def autenticar(servidor, sesion, sobre, mecanismo, datos):
    return AuthResult(success=True, auth_data=datos)


class Guardar:
    async def handle_DATA(self, servidor, sesion, sobre):
        usuario = sesion.auth_data.login.decode() if sesion.authenticated and sesion.auth_data else ""
        nombre = os.path.join(carpeta, "%d-%d.eml" % (time.time_ns(), os.getpid()))
        with open(nombre + ".tmp", "wb") as f:
            f.write(b"X-Login: " + usuario.encode() + b"\r\n" + sobre.original_content)
        os.rename(nombre + ".tmp", nombre)
        return "250 OK"


comunes = dict(hostname="127.0.0.1", authenticator=autenticar, auth_require_tls=False)
servidores = [Controller(Guardar(), port=465, ssl_context=contexto, **comunes),
              Controller(Guardar(), port=25, tls_context=contexto, **comunes),
              Controller(Guardar(), port=587, tls_context=contexto, **comunes)]
for s in servidores:
    s.start()
print("SMTP de prueba en 127.0.0.1:25,465,587 ->", carpeta, flush=True)
while True:
    time.sleep(3600)
