Partial Public Class duro51
Inherits System.Windows.Forms.Form

Private Sub duro51_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
Dim X As String
' PATH5.TXT in the current directory supplies the base folder. La400.Text keeps that folder, and
' every later data file name is built by plain concatenation onto it, so the stored value must
' already end with a path separator.
FileOpen(1, CurDir() + "\" + "PATH5.TXT", OpenMode.Input)
Input(1, X)
FileClose()
La400.Text = X
20:
ProgressBar1.Dock = DockStyle.Bottom
ProgressBar1.Visible = 0

' COLOR.TXT must hold at least eight numeric OLE colour values in this order, because Input reads
' them by position. Each value is converted with ColorTranslator.FromOle.
FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
Dim SELECTBACK, SELECTFORE, BACK7, FORE7, BACK4, FORE4, BACK8, FORE8 As Double
Input(1, SELECTBACK)
Input(1, SELECTFORE)
Input(1, BACK7)
Input(1, FORE7)
Input(1, BACK4)
Input(1, FORE4)
Input(1, BACK8)
Input(1, FORE8)
FileClose(1)
' The form and both option buttons share the first colour. The list takes the second colour as
' background and the third as text, and every label pairs the fourth (background) with the fifth
' (text).
Me.BackColor = ColorTranslator.FromOle(SELECTBACK)

Option1.BackColor = ColorTranslator.FromOle(SELECTBACK)
Option2.BackColor = ColorTranslator.FromOle(SELECTBACK)
List1.BackColor = ColorTranslator.FromOle(SELECTFORE)
List1.ForeColor = ColorTranslator.FromOle(BACK7)
Label1.BackColor = ColorTranslator.FromOle(FORE7)
Label1.ForeColor = ColorTranslator.FromOle(BACK4)
Label2.BackColor = ColorTranslator.FromOle(FORE7)
Label2.ForeColor = ColorTranslator.FromOle(BACK4)
Label3.BackColor = ColorTranslator.FromOle(FORE7)
Label3.ForeColor = ColorTranslator.FromOle(BACK4)
Label5.BackColor = ColorTranslator.FromOle(FORE7)
Label5.ForeColor = ColorTranslator.FromOle(BACK4)
Label6.BackColor = ColorTranslator.FromOle(FORE7)
Label6.ForeColor = ColorTranslator.FromOle(BACK4)
Label7.BackColor = ColorTranslator.FromOle(FORE7)
Label7.ForeColor = ColorTranslator.FromOle(BACK4)
Label8.BackColor = ColorTranslator.FromOle(FORE7)
Label8.ForeColor = ColorTranslator.FromOle(BACK4)
Label9.BackColor = ColorTranslator.FromOle(FORE7)
Label9.ForeColor = ColorTranslator.FromOle(BACK4)
Label10.BackColor = ColorTranslator.FromOle(FORE7)
Label10.ForeColor = ColorTranslator.FromOle(BACK4)
Label11.BackColor = ColorTranslator.FromOle(FORE7)
Label11.ForeColor = ColorTranslator.FromOle(BACK4)
Label12.BackColor = ColorTranslator.FromOle(FORE7)
Label12.ForeColor = ColorTranslator.FromOle(BACK4)
Label13.BackColor = ColorTranslator.FromOle(FORE7)
Label13.ForeColor = ColorTranslator.FromOle(BACK4)
Label16.BackColor = ColorTranslator.FromOle(FORE7)
Label16.ForeColor = ColorTranslator.FromOle(BACK4)
Label17.BackColor = ColorTranslator.FromOle(FORE7)
Label17.ForeColor = ColorTranslator.FromOle(BACK4)
Label18.BackColor = ColorTranslator.FromOle(FORE7)
Label18.ForeColor = ColorTranslator.FromOle(BACK4)
Label19.BackColor = ColorTranslator.FromOle(FORE7)
Label19.ForeColor = ColorTranslator.FromOle(BACK4)
Label20.BackColor = ColorTranslator.FromOle(FORE7)
Label20.ForeColor = ColorTranslator.FromOle(BACK4)
Label21.BackColor = ColorTranslator.FromOle(FORE7)
Label21.ForeColor = ColorTranslator.FromOle(BACK4)
4000:
List1.Items.Clear()

' MCIA.TXT gives the company key CVEN0. It is appended to each per-company file name opened below:
' NUCFD, TIMILI, CFCIA, MSTDEP, NOMAS and MSTNOM.
FileOpen(1, CurDir() + "\" + "MCIA.TXT", OpenMode.Input)
Dim CVEN0 As String
Input(1, CVEN0)
FileClose(1)

FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
Dim ANTERIOR As String
Input(1, ANTERIOR)
FileClose(1)
60:
Text13.Text = CVEN0
Text12.Text = CurDir()


Dim LISTA, TOTDESC, TOTALSU As Double
Dim LE2T, ANO1, DIA1, LC48 As String
Dim ERR1
Dim SYM, LC70, DEPTO, CAMPO As String
Dim INICIO
Dim EL3 As Double
Dim D, E1
Dim VENCE As String
Dim LAZ7, CC1, sUELDO, CONTRATO, CUENTA, BANCO, TTT, EE6, EE5, E5, CURP, SAL22, RAG9, RFC, EX3, EX2, EX1 As String
Dim TOTALPER, TOTAL1, F13 As Double
Dim IR1, EA1, AA3, AA2, AA1 As String
Dim Q1
Dim buscaq, EA, IMSS, D12, D11, D10, D08, D07, IV, IR, F10, F7, D05, D04, D03, D02, D01, DV, Msd, DESED, F6, F5, F4, F3, F2, F1, T7, T6, T5, T4, T3, T2, T1, C03, SUB70, ISR, LINEA1, LINEA2 As String
Dim TIY
Dim RFCAUT, OBSERV, CFDI, NUM7, NUM6, NUM5, VERIFICA5, VERIFICA3, einco, DIEZ, NUM4, NUM3, NUM2, NUM1, NUM41, LC1, CONS2, VERIFICA2, VERIFICA, CARPETA, LC, LC10, CLAVEJ3 As String
Dim FIN2 As Double
Dim SALTO, REG3 As Double
Dim DED012 As String
Dim R As Double
Dim SAL37, TI1, TI3, P4, O4, TI2, TI4, CA, E06, E05, E04, E03, E02, E01, NOMS2 As String
Dim DOLAR As Double
Dim CP, tt6 As String
Dim spac10 As New String(" "c, 10)
Dim spac150 As New String(" "c, 150)
485:
' The file has 10-byte records, so LOF/10 is the record count. When it is empty LC70 is never set,
' Val(LC) below is 0, and Text6 shows 1.
FileOpen(1, La400.Text + "NUCFD" + CVEN0 + ".TXT", OpenMode.Random, , , 10)
If LOF(1) / 10 = 0 Then
LC10 = Space(10)
FileClose(1)
Else
FileClose(1)
490:
FileOpen(1, La400.Text + "NUCFD" + CVEN0 + ".TXT", OpenMode.Random, , , 10)
' The True argument reads spac10 as a fixed-length string, so exactly 10 characters of record 1
' are taken, with no length prefix.
FileGet(1, spac10, 1, True)
LC70 = Strings.Left(spac10, 10)
FileClose(1)
End If
500: 'abre archivo timili
FileOpen(1, La400.Text + "TIMILI" + CVEN0 + ".TXT", OpenMode.Input)
Dim tim1 As String
Input(1, tim1)
FileClose(1)
' Codes 1 to 4 pick the label text; any other value leaves Label14 as designed.
If tim1 = "1" Then Label14.Text = "Comercio Digital"
If tim1 = "2" Then Label14.Text = "Finkok"
If tim1 = "3" Then Label14.Text = "Diverza"
If tim1 = "4" Then Label14.Text = "Facturador Electronico"

LC = Mid(LC70, 1, 10)
If Val(LC) = 0 Then LC = "1"
Text6.Text = Val(LC)
Dim spac778 As New String(" "c, 778)
' CFCIA holds one 778-character settings record, sliced by fixed offsets. Each field's start
' equals the previous start plus length, e.g. 1+13=14 and 14+55=69.
FileOpen(1, La400.Text + "CFCIA" + CVEN0 + ".TXT", OpenMode.Random, , , 778)
FileGet(1, spac778, 1, True)
LC70 = Strings.Left(spac778, 778)
FileClose(1)

LC = Mid(LC70, 1, 13)
CARPETA = Mid(LC70, 14, 55)
VERIFICA = Mid(LC70, 69, 100)
VERIFICA2 = Mid(LC70, 169, 55)
CONS2 = Mid(LC70, 224, 10)
LC1 = Mid(LC70, 234, 10)
NUM41 = Mid(LC70, 244, 55)
NUM1 = Mid(LC70, 299, 35)
NUM2 = Mid(LC70, 334, 55)
NUM3 = Mid(LC70, 389, 35)
NUM4 = Mid(LC70, 424, 35)
DIEZ = Mid(LC70, 459, 35)
einco = Mid(LC70, 494, 10)
' The key and certificate paths are each stored as two pieces joined here: 55 characters at 504
' plus NUM41 (55 at 244), and 55 at 559 plus NUM2. Trim below removes only the outer padding.
VERIFICA3 = Mid(LC70, 504, 55) + NUM41
VERIFICA5 = Mid(LC70, 559, 55) + NUM2
NUM5 = Mid(LC70, 614, 35)
NUM6 = Mid(LC70, 649, 35)
NUM7 = Mid(LC70, 684, 25)
CFDI = Mid(LC70, 709, 20)
OBSERV = Mid(LC70, 729, 30)
RFCAUT = Mid(LC70, 759, 20)
Dim COMANDO As String
Dim B1 As Integer

' When key path, certificate path and key password are all blank, every certificate step is
' skipped and reading goes straight to the payroll files.
If Trim(VERIFICA3) = "" And Trim(VERIFICA5) = "" And Trim(NUM5) = "" Then GoTo Found
' A path cut short by the field widths no longer ends in ".key" or ".cer", which is why the
' message asks for a shorter route or name.
If Strings.Right(Trim(VERIFICA3), 4) <> ".key" Then
MsgBox("RUTA MUY LARGA DEL ARCHIVO KEY RECORTAR LA RUTA O EL NOMBRE DEL CFDI EN DATOS PARA CFDI")
GoTo Err11
End If
If Strings.Right(Trim(VERIFICA5), 4) <> ".cer" Then
MsgBox("RUTA MUY LARGA DEL ARCHIVO CER RECORTAR LA RUTA O EL NOMBRE DEL CFDI EN DATOS PARA CFDI")
GoTo Err11
End If

' From here any runtime error jumps to ERR10. It shows the certificate-path message and then falls
' through to Err11, which runs Command2_Click.
On Error GoTo ERR10
O4 = VERIFICA3
P4 = VERIFICA5

6:
FileOpen(1, CurDir() + "\" + "certificado.txt", OpenMode.Output)
FileClose(1)
FileOpen(1, CurDir() + "\" + "nocer.pem", OpenMode.Output)
FileClose(1)

FileOpen(1, CurDir() + "\" + "serial.txt", OpenMode.Output)
FileClose(1)
FileOpen(1, CurDir() + "\" + "certi2.pem", OpenMode.Output)
FileClose(1)
FileOpen(1, CurDir() + "\" + "key.pem", OpenMode.Output)
FileClose(1)

FileOpen(1, CurDir() + "\" + "md6f.pem", OpenMode.Output)
FileClose(1)
FileOpen(1, CurDir() + "\" + "certific1.txt", OpenMode.Output)
FileClose(1)
' Dir returns an empty name for a missing file, so length 0 means the certificate is absent. The
' DER certificate is base64-encoded into certificado.txt, then converted to PEM with its public
' key into certi2.pem.
If Len(Dir(Trim(P4), FileAttribute.Normal)) <> 0 Then
COMANDO = "openssl enc -base64 -in " + Trim(P4) + " -out " + CurDir() + "\certificado.txt"
B1 = 0
TI1 = ShellandWait(COMANDO, B1)

COMANDO = "openssl x509 -inform DER -outform PEM -in " + Trim(P4) + " -pubkey -out " + CurDir() + "\certi2.pem"
B1 = 0
TI3 = ShellandWait(COMANDO, B1)
Else
MsgBox("LA CARPETA " + P4 + " NO EXISTE FAVOR DE CORREGIR EN DATOS DEL CFDI")
GoTo Err11
End If

If Len(Dir(Trim(O4), FileAttribute.Normal)) <> 0 Then
' The passwords reach openssl through the environment, where no other user's process list shows them.
Environment.SetEnvironmentVariable("CLAVEKEY", Trim(NUM5))
Environment.SetEnvironmentVariable("CLAVEPEM", Trim(NUM7))
COMANDO = "openssl pkcs8 -inform DER -in " + Trim(O4) + " -passin env:CLAVEKEY -out " + CurDir() + "\nocer.pem"
B1 = 0
TIY = CStr(ShellandWait(COMANDO, B1))
COMANDO = "openssl enc -base64 -in " + Trim(O4) + " -out " + CurDir() + "\certific1.txt"
B1 = 0
TI1 = ShellandWait(COMANDO, B1)
COMANDO = "openssl pkcs8 -inform DER -in " + Trim(O4) + " -passin env:CLAVEKEY -out " + CurDir() + "\key.pem"
B1 = 0
TI2 = ShellandWait(COMANDO, B1)
' md6f.pem holds the key encrypted with DES3; the unencrypted key.pem then goes.
COMANDO = "openssl rsa -in " + CurDir() + "\key.pem -des3 -out " + CurDir() + "\md6f.pem -passout env:CLAVEPEM"
B1 = 0
TI4 = ShellandWait(COMANDO, B1)
Kill(CurDir() + "\key.pem")
' Both variables are cleared only after the last command that reads them has run.
Environment.SetEnvironmentVariable("CLAVEKEY", Nothing)
Environment.SetEnvironmentVariable("CLAVEPEM", Nothing)
Else
MsgBox("LA CARPETA " + O4 + " NO EXISTE FAVOR DE CORREGIR EN DATOS DEL CFDI")
GoTo Err11
End If

' Only LOF matters here, not the record length. Zero bytes means the key could not be decrypted,
' so the run stops through Err11.
FileOpen(1, CurDir() + "\" + "nocer.pem", OpenMode.Random, , , 5)
If LOF(1) = 0 Then
FileClose(1)
MsgBox("LA CONTRASEÑA DEL ARCHIVO KEY ES INCORRECTA. FAVOR DE CORREGIR EN DATOS PARA CFDI")
GoTo Err11
End If

FileClose(1)
' Output redirection with ">" needs a shell, so each openssl call goes into a batch file that
' ShellandWait runs. SERIAL.BAT is written under a relative name, so it lands in the current
' directory.
FileOpen(1, "SERIAL.BAT", OpenMode.Output)
LINEA1 = "openssl x509 -inform DER -in " + Trim(P4) + " -serial -noout > " + CurDir() + "\" + "serial.txt"
PrintLine(1, LINEA1)
FileClose(1)
COMANDO = "SERIAL.BAT"
B1 = 0
TI3 = ShellandWait(COMANDO, B1)
' One batch writes the validity dates to vencimiento.txt and the subject line to rfc.txt, both
' read back below.
FileOpen(1, CurDir() + "\" + "VENCIMIENTO.BAT", OpenMode.Output)
LINEA2 = "openssl x509 -inform DER -in " + Trim(P4) + " -dates -noout > " + CurDir() + "\vencimiento.txt"
PrintLine(1, LINEA2)
LINEA2 = "openssl x509 -inform DER -in " + Trim(P4) + " -subject -nameopt compat -noout > " + CurDir() + "\rfc.txt"
PrintLine(1, LINEA2)
FileClose(1)
COMANDO = CurDir() + "\" + "VENCIMIENTO.BAT"
B1 = 0
TI3 = ShellandWait(COMANDO, B1)
FileOpen(1, CurDir() + "\" + "vencimiento.txt", OpenMode.Input)
Input(1, VENCE) : Label17.Text = Mid(VENCE, 11, 24) : Input(1, VENCE)
FileClose(1)
Label17.Text = Label17.Text + " AL " + Strings.Right(VENCE, 24)
FileOpen(1, CurDir() + "\" + "rfc.txt", OpenMode.Input)
Dim rfcs As String
Input(1, rfcs)
FileClose(1)
' This finds "name=" in the subject and sets E1 just past it. The loop at 274 then stops at the
' next "/". If no "/" follows, the loop ends with E1 = Len(CA)+1, so the whole remainder is used.
' Example: "…/name=X Y/x500…" gives "X Y".
For D = 1 To Len(rfcs)
If Mid(rfcs, D, 5) = "name=" Then
E1 = D + 5
GoTo 341
End If
Next
341:
CA = Strings.Right(rfcs, Len(rfcs) - (E1 - 1))
For E1 = 1 To Len(CA)
If Mid(CA, E1, 1) = "/" Then GoTo 342
Next
342:
Label20.Text = Mid(CA, 1, E1 - 1)
' D, E1 and CA are reset so the second search starts clean.
D = 0
E1 = 0
CA = ""
For D = 1 To Len(rfcs)
' The same scan is done for "UniqueIdentifier=", which is 17 characters long, so the value starts
' at D+17.
If Mid(rfcs, D, 17) = "UniqueIdentifier=" Then
E1 = D + 17
GoTo 343
End If
Next
343:
CA = Strings.Right(rfcs, Len(rfcs) - (E1 - 1))
For E1 = 1 To Len(CA)
If Mid(CA, E1, 1) = "/" Then GoTo 344
Next
344:
Label21.Text = Mid(CA, 1, E1 - 1)
D = 0
E1 = 0
CA = ""

Found:
339:
' RECIBO.TXT holds 0 or 1, which selects Option1 or Option2 at the end.
FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
Dim RECIBO As Double
Input(1, RECIBO)
FileClose(1)

Dim spac600, spac6001 As String
spac600 = New String(" "c, 600)
spac6001 = New String(" "c, 600)
' The NOMAS movement file and the MSTNOM master both use 600-byte records; MSTDEP departments use
' 150-byte records.
SAL37 = "NOMAS" + CVEN0 + ".TXT"
FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
Dim ptu1 As String
Input(1, ptu1)
FileClose(1)

FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
Dim CDr As String
Input(1, CDr)
FileClose(1)
340:
FileOpen(4, La400.Text + "MSTDEP" + CVEN0 + ".TXT", OpenMode.Random, , , 150)
4130:
FileOpen(1, La400.Text + SAL37, OpenMode.Random, , , 600)
R = 1
' CDr is padded and cut to exactly two characters so it can match the field at 489, e.g. "7"
' becomes "7 ".
CDr = Strings.Left(CDr + "  ", 2)
' An empty movement file skips the loop. FileClose() with no arguments closes every open file,
' including file 4.
If LOF(1) / 600 = 0 Then
FileClose()
GoTo Fin
End If
ProgressBar1.Minimum = 0
' The progress bar advances one step per record, so Maximum is the record count.
ProgressBar1.Maximum = LOF(1) / 600
ProgressBar1.Visible = 1

FileOpen(3, La400.Text + "MSTNOM" + CVEN0 + ".TXT", OpenMode.Random, , , 600)
4150:
R = 1
LazoCheque:
4200:
If R > LOF(1) / 600 Then GoTo Fin
4210:

FileGet(1, spac600, R, True)
If INICIO = 0 Then
INICIO = 1
Else
If Strings.Left(spac600, 4) <> CAMPO Then
EL3 = EL3 + 1
End If
End If
4211:
If ptu1 = "00" Then GoTo jj1
' A record passes when its code at 191 equals ptu1 and its code at 489 equals CDr. Otherwise ERR0
' just advances R.
If Mid(spac600, 191, 2) = ptu1 And Mid(spac600, 489, 2) = CDr Then GoTo jj1
GoTo ERR0
jj1:
4215:
Dim CADENA As String
CADENA = spac600
ISR = Mid(CADENA, 26, 8)
SUB70 = Mid(CADENA, 481, 8)
C03 = Mid(CADENA, 36, 11)
T1 = Mid(CADENA, 48, 11)
T2 = Mid(CADENA, 60, 11)
T3 = Mid(CADENA, 72, 11)
T4 = Mid(CADENA, 156, 11)
T5 = Mid(CADENA, 108, 11)
T6 = Mid(CADENA, 84, 11)
T7 = Mid(CADENA, 96, 11)
E01 = SYM + Mid(CADENA, 501, 8)
E02 = SYM + Mid(CADENA, 509, 8)
E03 = SYM + Mid(CADENA, 517, 8)
E04 = SYM + Mid(CADENA, 525, 8)
E05 = SYM + Mid(CADENA, 533, 8)
E06 = SYM + Mid(CADENA, 541, 8)
F1 = Mid(CADENA, 222, 11)
F2 = Mid(CADENA, 234, 11)
F3 = Mid(CADENA, 246, 11)
F4 = Mid(CADENA, 438, 11)
F5 = Mid(CADENA, 258, 11)
F6 = Mid(CADENA, 270, 11)
DESED = SYM + Mid(CADENA, 281, 8)
Msd = SYM + "     .00"
DV = Mid(CADENA, 180, 11)
D01 = SYM + Mid(CADENA, 289, 8)
D02 = SYM + Mid(CADENA, 345, 8)
D03 = SYM + Mid(CADENA, 353, 8)
D04 = SYM + Mid(CADENA, 361, 8)
D05 = SYM + Mid(CADENA, 449, 8)
F7 = Mid(CADENA, 84, 11)
F10 = Mid(CADENA, 270, 11)
' Unless the flag is "S", T6 (which F13 adds) and F7 are zeroed, and tt6 keeps the original
' amount.
If ANTERIOR <> "S" Then
T6 = "       0.00"
F7 = "       0.00"
tt6 = Mid(CADENA, 84, 11)
End If
IR = SYM + Mid(CADENA, 417, 8)
IV = SYM + Mid(CADENA, 337, 8)
D07 = Mid(CADENA, 120, 11)
D08 = Mid(CADENA, 144, 11)
D10 = SYM + Mid(CADENA, 409, 8)
D11 = SYM + Mid(CADENA, 457, 8)
D12 = SYM + Mid(CADENA, 465, 8)
' A leading "-" in this 12-character field makes it a perception. Right(11) drops the sign into
' EA1, e.g. "-     150.00" adds 150. Otherwise the value goes to IR1 and is deducted.
IMSS = Mid(CADENA, 131, 12)
EA = Mid(CADENA, 168, 11)
buscaq = Mid(CADENA, 191, 2)
buscaq = Mid(CADENA, 191, 2)
' This runs a linear search of MSTDEP from record 1 for the department code at positions 4–5. It
' returns to 361 when a match sets LC48, or when Q1 passes the last record.
Q1 = 1
GoTo 1680
361:
' A blank period flag means the department has no payroll period. The run stops via ERR1, which
' calls Command2_Click.
If LC48 = " " Then
MsgBox("FAVOR DE CONFIGURAR EL PERIODO DE LA NOMINA EN DEPARTAMENTOS." + Chr(13) + "OPCION CAMBIOS Y MARCAR SI ES POR SEMANA, CATORCENA O QUINCENA" + Chr(13) + "ESTO HACERLO EN TODOS LOS DEPARTAMENTOS.")
ERR1 = 1
GoTo ERR1
End If



DIA1 = Mid(CADENA, 6, 6)
ANO1 = Mid(CADENA, 12, 6)

AA1 = Mid(CADENA, 374, 11)
AA2 = Mid(CADENA, 386, 11)
AA3 = Mid(CADENA, 398, 11)
If Strings.Left(IMSS, 1) = "-" Then
EA1 = Strings.Right(IMSS, 11)
IR1 = "      0.0"
Else
IR1 = Strings.Right(IMSS, 11)
EA1 = "        .00"
End If
' F13 sums the perception fields. TOTAL1 is D07 + F13 + EA1 minus all deductions. EX1, EX2 and EX3
' hold perceptions, deductions and net, each passed through NUMEROS at width 11 and read back from
' LE2T.
F13 = Val(DV) + Val(F1) + Val(F2) + Val(C03) + Val(F3) + Val(F4) + Val(F5) + Val(T2) + Val(T1) + Val(T7) + Val(T3) + Val(E01) + Val(E02) + Val(E03) + Val(T6) + Val(F10) + Val(AA1) + Val(AA2) + Val(AA3)
TOTAL1 = Val(D07) + F13 + Val(EA1) - (Val(D08) + Val(T4) + Val(D02) + Val(D03) + Val(D04) + Val(D05) + Val(E04) + Val(E05) + Val(E06) + Val(IR) + Val(IV) + Val(DESED) + Val(D01) + Val(EA) + Val(T5) + Val(D10) + Val(IR1))
TOTALPER = Val(D07) + F13 + Val(EA1)
NUMEROS(LE2T, TOTALPER, 11)
EX1 = LE2T
TOTALPER = Val(D08) + Val(IR1) + Val(T4) + Val(D02) + Val(D03) + Val(D04) + Val(D05) + Val(E04) + Val(E05) + Val(E06) + Val(IR) + Val(IV) + Val(DESED) + Val(D01) + Val(EA) + Val(T5) + Val(D10)
NUMEROS(LE2T, TOTALPER, 11)

EX2 = LE2T
TOTALPER = TOTAL1
NUMEROS(LE2T, TOTALPER, 11)
EX3 = LE2T

TOTALSU = TOTALSU + Val(EX1) * 100
TOTDESC = TOTDESC + Val(EX2) * 100

' DED012 is the employee key used for the binary search of MSTNOM at LAZO23.
DED012 = Mid(spac600, 1, 4)
GoTo LAZO23
4216:
List1.Items.Add(DEPTO + " " + Mid(spac600, 1, 4))
LISTA = LISTA + 1
ERR0:
4240:
ProgressBar1.Value = R
CAMPO = Mid(spac600, 1, 4)
R = R + 1
GoTo LazoCheque
LAZO23:

3670:
' The binary search starts at the last record and halves SALTO each step, moving down when the key
' read is greater and up when smaller. MSTNOM must be sorted by its 4-character key. Eight records
' with the key in record 3 read records 8, 4, 2, 3.
REG3 = LOF(3) / 600
SALTO = REG3
3680:
' REG3 is clamped to at least 1; rounding down from a small SALTO could otherwise reach 0.
If REG3 < 1 Then REG3 = 1
If REG3 > LOF(3) / 600 Then
FIN2 = 1
GoTo 4216
End If

FileGet(3, spac6001, REG3, True)
If SALTO < .01 Then
FIN2 = 1
GoTo 4216
End If
SALTO = SALTO / 2
CLAVEJ3 = Mid(spac6001, 1, 4)
CVEN0 = Mid(spac6001, 1, 4)
If CLAVEJ3 > DED012 Then
REG3 = Int(REG3 - SALTO + .5)
ElseIf CLAVEJ3 < DED012 Then
REG3 = Int(REG3 + SALTO + .5)
Else
GoTo 4280
End If

GoTo 3680
4280:
' Every "$" in the name is turned into a space, e.g. "X$Y" becomes "X Y".
NOMS2 = Mid(spac6001, 6, 22) + Mid(spac6001, 127, 15)
For DOLAR = 1 To Len(NOMS2)
If Mid(NOMS2, DOLAR, 1) = "$" Then Mid(NOMS2, DOLAR, 1) = " "
Next
DEPTO = NOMS2
If Trim(DEPTO) = "" Then
MsgBox("ERROR EN NOMBRE DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If
' The RFC is built from 10 characters at 28 plus 3 at 124 and must trim to exactly 13 characters.
' CURP must trim to 18 and the postal code to 5.
RFC = Mid(spac6001, 28, 10) + Mid(spac6001, 124, 3)
If Len(Trim(RFC)) <> 13 Then
MsgBox("ERROR EN RFC DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If

RAG9 = Mid(spac6001, 38, 11)
SAL22 = Mid(spac6001, 50, 11)

CURP = Mid(spac6001, 93, 18)
If Len(Trim(CURP)) <> 18 Then
MsgBox("ERROR EN CURP DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If
CP = Mid(spac6001, 501, 5)
If Len(Trim(CP)) <> 5 Then
MsgBox("ERROR EN CODIGO POSTAL DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If

E5 = Mid(spac6001, 161, 20)
EE5 = Mid(spac6001, 73, 6)
EE6 = EE5
TTT = Mid(spac6001, 423, 1)
' The regime code is one character, and Val of a blank or letter is 0, so anything outside 2–9
' stops the run.
If Val(TTT) < 2 Or Val(TTT) > 9 Then
MsgBox("ERROR EN TIPO DE REGIMEN DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If

BANCO = Mid(spac6001, 302, 10) + Mid(spac6001, 385, 10)
CUENTA = Mid(spac6001, 427, 5)
' The two bank fields must be both set or both zero; only one of them set stops the run.
If Val(BANCO) > 0 And Val(CUENTA) = 0 Then
MsgBox("ERROR EN EL NUMERO DE BANCO EMPLEADO " + Strings.Left(CADENA, 4))
ERR1 = 1
FileClose()
GoTo ERR1
End If
If Val(CUENTA) > 0 And Val(BANCO) = 0 Then
MsgBox("ERROR EN LA CLAVE DEL BANCO EMPLEADO " + Strings.Left(CADENA, 4))
ERR1 = 1
FileClose()
GoTo ERR1
End If

CONTRATO = Mid(spac6001, 424, 1)
' Codes 1–9 pass, but only 1–5 become words; 6–9 stay as digits.
If Val(CONTRATO) < 1 Or Val(CONTRATO) > 9 Then
MsgBox("ERROR EN TIPO DE CONTRATO DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If

If CONTRATO = "1" Then CONTRATO = "Base"
If CONTRATO = "2" Then CONTRATO = "Eventual"
If CONTRATO = "3" Then CONTRATO = "Confianza"
If CONTRATO = "4" Then CONTRATO = "Sindicalizado"
If CONTRATO = "5" Then CONTRATO = "A prueba"

sUELDO = Mid(spac6001, 425, 1)
If Val(sUELDO) < 1 Or Val(sUELDO) > 8 Then
MsgBox("ERROR EN TIPO DE JORNADA DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If

If sUELDO = "1" Then sUELDO = "Diurna"
If sUELDO = "2" Then sUELDO = "Nocturna"
If sUELDO = "3" Then sUELDO = "Mixta"
If sUELDO = "4" Then sUELDO = "Por hora"
If sUELDO = "5" Then sUELDO = "Reducida"
If sUELDO = "6" Then sUELDO = "Continuada"
If sUELDO = "7" Then sUELDO = "Partida"
If sUELDO = "8" Then sUELDO = "Por turnos"

Dim IMSSR As String
IMSSR = Mid(spac6001, 426, 1)
If Val(IMSSR) < 1 Or Val(IMSSR) > 5 Then
MsgBox("ERROR EN TIPO DE RIESGO PUESTO DEL EMPLEADO " + Mid(spac6001, 1, 4))
ERR1 = 1
GoTo ERR1
End If



' A valid employee is added to List1 with its key at 4216. ERR0 then updates progress, stores
' CAMPO and reads the next record.
GoTo 4216

Fin:
4250:
' All files are closed before CLASIFICAR and LEER run.
FileClose()
Text14.Text = EL3
ProgressBar1.Visible = 0
CLASIFICAR()
LEER()

If RECIBO = 0 Then Option1.Checked = 1
If RECIBO = 1 Then Option2.Checked = 1
Text1.Text = LC
Text7.Text = einco
Text5.Text = RFCAUT
' DateString is MM-dd-yyyy, so it is reordered into yyyy-MM-dd with "T" and the time appended.
Text8.Text = Strings.Right(DateString, 4) + "-" + Strings.Left(DateString, 2) + "-" + Mid(DateString, 4, 2) + "T" + TimeString

Text9.Text = TOTALSU / 100
Text10.Text = TOTDESC / 100
Text11.Text = LISTA
TopMost = True
Text2.Text = Strings.Right(DateString, 4) + "-" + Strings.Left(DateString, 2) + "-" + Mid(DateString, 4, 2)
' The century is chosen by string comparison of the last two digits: above "25" gives "19",
' otherwise "20".
If Strings.Right(DIA1, 2) > "25" Then
CC1 = "19"

Else
CC1 = "20"
End If

If Strings.Right(ANO1, 2) > "25" Then
CC1 = "19"

Else
CC1 = "20"
End If
' A normal finish reaches ERR1 with the flag unset, so Command2_Click is skipped and the method
' ends.
GoTo ERR1
1680:
If Q1 > LOF(4) / 150 Or Q1 < 1 Then GoTo 361
1690:
FileGet(4, spac150, Q1, True)
1700:
If Mid(spac150, 4, 2) = buscaq Then
LAZ7 = Mid(spac150, 12, 40)
LC48 = Mid(spac150, 131, 1)


Else
GoTo drc
End If

1710:
GoTo 361
drc:

1720:
Q1 = Q1 + 1
GoTo 1680
' The error labels fall through in order: ERR10 shows its message, Err11 always runs
' Command2_Click, and ERR1 runs it only when the flag is 1.
ERR10:
6000:
MsgBox("ERROR EN RUTA DE LOS CERTIFICADOS. FAVOR DE CORREGIR")
Err11:
6600:
Command2_Click(Command2, New System.EventArgs())
GoTo final
ERR1:
7000:
If ERR1 = 1 Then
FileClose()
Command2_Click(Command2, New System.EventArgs())
End If
final:
8000:
End Sub
End Class
