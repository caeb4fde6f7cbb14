Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro42
	Inherits System.Windows.Forms.Form

	Public WithEvents Label18 As System.Windows.Forms.Label

	''' <summary>
	''' Down arrow looks up the Text2 key for the Text1 date. It refuses a date already captured,
	''' otherwise fills the labels from MSTNOM and MSTDEP.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim FECHA, TREAL, RETARDO, NTEXTO, NN As Double
		Dim NOMBRE1, FECHANOM1, CLAVE, CLAVEBUSCA, LIGA, AÑO, MARCA As String
		Dim REPETIDO, REG1, CONTAR, REAL, REAL2, ENTRYRANGE1 As Double
		Dim VACA, ANOREAL, GENPRE, PREASI, PREPUN As Double
		Dim FECCLAVE, FECCLAVE2, FECHAN, FECHABUSCA, FECH, FEC As String
		Dim REGNOM, CONTANO, REGNOM2, REGNOM3, MENOS, MAS, MENOS2, MESA As Double
		Dim ARCHIVO, ARCHIVO2, DEP, NOMBRE, CLA, HORAS, NOM, NOM3, ANO, SUC, TRN, TRD, DESC, DESCRIP, CVAN As String
		If KeyCode = 38 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text1.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text1.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text1.SelectionLength = Len(Text1.Text)
		End If 
		' The lookup runs only on Down arrow (40). Up arrow (38) just moves focus and leaves here.
		If KeyCode = 40 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text3.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text3.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text3.SelectionLength = Len(Text3.Text)
		Else
			Exit Sub
		End If 
		
		' FileGet with True reads exactly as many characters as the string holds. These
		' space-filled buffers therefore set the read length: 600 for MSTNOM and NOM, 150 for
		' MSTDEP. Each must match the record length given to FileOpen.
		Dim REGTRAB As New String(" "c, 600)
		Dim REGNOMI As New String(" "c, 600)
		Dim MIT As New String(" "c, 150)
		
		' MCIA.TXT in the current directory gives ANO, which ends each data file name. La400.Text
		' is prefixed with no separator, so it must end in one.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, ANO)
		FileClose(1)
		
		FileOpen(1, La400.Text & "FEDIA" & ANO & ".TXT", OpenMode.Input)
		Input(1, NOM)
		NOM3 = NOM
		FileClose(1)
		Dim VECTORT(100) As String
		
		FECHA = 1
		
		FileOpen(1, La400.Text & "GENPRE" & ANO & ".TXT", OpenMode.Input)
		Input(1, GENPRE)
		FileClose(1)
		
		FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
		Input(1, PREASI)
		FileClose(1)
		
		FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
		Input(1, PREPUN)
		FileClose(1)
		
		FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
		Input(1, VACA)
		Input(1, ANOREAL)
		FileClose(1)
		
		FileOpen(3, La400.Text & "MSTDEP" & ANO & ".TXT", OpenMode.Random, , , 150)
		
		FileOpen(1, La400.Text & "MSTNOM" & ANO & ".TXT", OpenMode.Random, , , 600) 'm12032
		' The NOM file name takes the last two characters of the first value in FEDIA.
		FileOpen(6, La400.Text & "NOM" & VB.Right(NOM3, 2) & ANO & ".TXT", OpenMode.Random, , , 600)
		
		NTEXTO = 1
		NN = 1
		NOMBRE1 = Text1.Text
		' Padding keeps the key at four characters for shorter input, matching the field it is
		' compared with.
		FECHANOM1 = VB.Left(Text2.Text & Space(4), 4) 'm12032
		FECCLAVE = NOMBRE1
		
		' Swaps the outer pairs of the six-character date so it sorts in date order as text, e.g.
		' "150390" becomes "900315".
		FECCLAVE = VB.Right(FECCLAVE, 2) & Mid(FECCLAVE, 3, 2) & VB.Left(FECCLAVE, 2)
		CLAVEBUSCA = FECCLAVE
		' The sought key is the four characters from Text2 followed by the reordered date. NOM
		' records are built the same way, from their first four characters plus characters 6-11
		' reordered.
		FECHABUSCA = FECHANOM1 & FECCLAVE
		GoTo cabeza
		
' A NOM hit stops here; otherwise MSTNOM is searched by the Text2 key alone.
comp1: 
		If REPETIDO = 1 Then
			REPETIDO = 0
			GoTo CAPTURADO
		End If 
		FECH = FECHANOM1
		GoTo COMP
codigo: 
		' Every exit from the lookup closes all files with FileClose(), because numbers 1, 3 and 6
		' are reused by later lookups.
		If REG1 = 1 Then
			REG1 = 0
			FileClose()
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text3.Focus()
			Exit Sub
		Else 
			FileClose()
			GoTo CLAVEMAL
		End If 
COMP: 
		' Same halving search on MSTNOM, comparing only the first four characters.
		REGNOM = LOF(1) / 600
		CONTANO = LOF(1) / 600
		REGNOM2 = Int(CONTANO)
		REGNOM3 = CONTANO - REGNOM2 + 1
		MENOS = REGNOM
		MAS = CONTANO
		If LOF(1) / 600 = 0 Then GoTo codigo
busca1: 
		' Record numbers start at 1; the clamp keeps each probe between 1 and the record count.
		If REGNOM < 1 Then REGNOM = 1
		If REGNOM > LOF(1) / 600 Then ' m12032
			REGNOM = LOF(1) / 600
		End If 
		
		FileGet(1, REGTRAB, REGNOM, True) ' m12032
		
		If MAS < 0.01 Then
			CLA = ""
			GoTo codigo
		End If 
		
		ARCHIVO = REGTRAB
		
		MENOS = MENOS / 2
		MAS = MAS / 2
		
		FEC = Mid(ARCHIVO, 1, 4)
		If FEC > FECH Then
			REGNOM = REGNOM - MENOS
			CONTANO = CONTANO - MAS
			REGNOM = Int(CONTANO)
			REGNOM2 = Int(CONTANO)
			REGNOM3 = CONTANO - REGNOM2 + 1
			GoTo busca1
		ElseIf FEC < FECH Then
			REGNOM = REGNOM + MENOS
			CONTANO = CONTANO + MAS
			REGNOM = Int(CONTANO)
			REGNOM2 = Int(CONTANO)
			REGNOM3 = CONTANO - REGNOM2 + 1
			GoTo busca1
		End If
		
		NOMBRE = Mid(ARCHIVO, 6, 22) + Mid(ARCHIVO, 127, 15)
		' A "$" in the stored name is shown as a space.
		For CONTAR = 1 To Len(NOMBRE)
			If Mid(NOMBRE, CType(CONTAR, Integer), 1) = "$" Then
				Mid(NOMBRE, CType(CONTAR, Integer), 1) = " "
			End If 
		Next CONTAR
		SUC = Mid(ARCHIVO, 49, 12)
		TRD = Mid(ARCHIVO, 61, 12)
		
		DEP = NOMBRE
		HORAS = Mid(ARCHIVO, 5, 1)
		CLA = Mid(ARCHIVO, 142, 2) ' m12032
		' Characters 73-78 go to Label17, which the F1 handlers of Text3 and Text6 read as a
		' six-character date.
		DESC = Mid(ARCHIVO, 73, 6)
		' FECH is reused as the two-character key for the MSTDEP search.
		FECH = CLA
		GoTo DARDAT
calcula: 
		TREAL = Val(SUC)
		' Each premium adds 10 percent of SUC, rounded to cents, only when GENPRE is 1. SUC 250.00
		' with both flags gives 300.00.
		If PREASI = 1 And GENPRE = 1 Then TREAL = TREAL + Int((Val(SUC) * 100 * 0.1) + 0.5) / 100
		If PREPUN = 1 And GENPRE = 1 Then TREAL = TREAL + Int((Val(SUC) * 100 * 0.1) + 0.5) / 100
		REAL = TREAL
		REAL2 = REAL
		ENTRYRANGE1 = 11
		NUMEROS(LIGA, REAL2, ENTRYRANGE1)
		TRN = LIGA 'TOTAL A PERCIBIR
		Label13.Text = DEP
		Label14.Text = SUC
		Label15.Text = TRD
		' Label16 is the amount the Text3 and Text6 handlers read when Combo1 is "N".
		Label16.Text = TRN
		Label17.Text = DESC
		REG1 = 1
		GoTo codigo
		
' Binary search over NOM, which must be sorted as text on this key. CONTANO and MAS start at the
' record count, and each probe halves MAS and moves CONTANO by it. With 100 records the probes go
' 100, 50, then 25 or 75. Once MAS drops below 0.01, control goes to comp1 without a match.
cabeza: 
		REGNOM = LOF(6) / 600
		CONTANO = LOF(6) / 600
		REGNOM2 = Int(CONTANO)
		REGNOM3 = CONTANO - REGNOM2 + 1
		MENOS = REGNOM
		MAS = CONTANO
		
		' An empty NOM file skips the search with REPETIDO at 0.
		If LOF(6) / 600 = 0 Then GoTo comp1
		' m12032
busca: 
		If REGNOM < 1 Then REGNOM = 1
		If REGNOM > LOF(6) / 600 Then
			REGNOM = LOF(6) / 600
		End If 
		
		FileGet(6, REGNOMI, REGNOM, True)
		
		If MAS < 0.01 Then GoTo comp1
		
		ARCHIVO2 = REGNOMI
		
		MENOS = MENOS / 2
		MAS = MAS / 2
		
		FECCLAVE2 = Mid(ARCHIVO2, 6, 6)
		
		FECCLAVE2 = VB.Right(FECCLAVE2, 2) & Mid(FECCLAVE2, 3, 2) & VB.Left(FECCLAVE2, 2)
		
		FECHAN = Mid(ARCHIVO2, 1, 4) & FECCLAVE2 '-----> Anio1093 Cambio Anio mas Fecha de Creacion
		
		If FECHAN > FECHABUSCA Then
			REGNOM = REGNOM - MENOS
			CONTANO = CONTANO - MAS
			REGNOM = Int(CONTANO)
			REGNOM2 = Int(CONTANO)
			REGNOM3 = CONTANO - REGNOM2 + 1
			GoTo busca
		ElseIf FECHAN < FECHABUSCA Then
			REGNOM = REGNOM + MENOS
			CONTANO = CONTANO + MAS
			REGNOM = Int(CONTANO)
			REGNOM2 = Int(CONTANO)
			REGNOM3 = CONTANO - REGNOM2 + 1
			GoTo busca
		End If
		
		' A hit may fall anywhere in a run of equal keys, so the scan starts five records earlier,
		' never before record 1, and walks forward.
		REGNOM = REGNOM - 5
		If REGNOM <= 0 Then REGNOM = 1
reviso: 
		If REGNOM > LOF(6) / 600 Then
			REPETIDO = 0
			GoTo comp1
		End If 
		
		FileGet(6, REGNOMI, REGNOM, True)
		ARCHIVO2 = REGNOMI
		
		FECCLAVE2 = Mid(ARCHIVO2, 6, 6)
		
		FECCLAVE2 = VB.Right(FECCLAVE2, 2) & Mid(FECCLAVE2, 3, 2) & VB.Left(FECCLAVE2, 2)
		FECHAN = Mid(ARCHIVO2, 1, 4) & FECCLAVE2 '-----> Anio1093 Cambio Anio mas Fecha de Creacion
		MARCA = Mid(ARCHIVO2, 500, 1)
		CLAVE = Mid(ARCHIVO2, 12, 6)
		CLAVE = VB.Right(CLAVE, 2) & Mid(CLAVE, 3, 2) & VB.Left(CLAVE, 2)
		
		' The file is sorted, so once key and CLAVE pass the sought ones, no later record can
		' match.
		If FECHAN & CLAVE > FECHABUSCA & CLAVEBUSCA Then
			REPETIDO = 0
			GoTo comp1
		End If 
		' Only a record with the same key, the same date in both date fields and "6" or "D" in column 500
		' counts as already captured.
		If FECHAN & CLAVE = FECHABUSCA & CLAVEBUSCA And (MARCA = "6" Or MARCA = "D") Then
			REPETIDO = 1
			GoTo comp1
		End If
		REGNOM = REGNOM + 1
		GoTo reviso
		
CLAVEMAL: 
		MsgBox("Esta Clave del Trabajador no existe")
		FileClose()
		'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
		Text2.Focus()
		Exit Sub
		
CAPTURADO: 
		MsgBox("Esta Fecha de la Nomina ya se Capturo")
		FileClose()
		'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
		Text1.Focus()
		Exit Sub
DARDAT: 
		' Halving search over MSTDEP on characters 4-5, rounding each step to the nearest record.
		' Found or not, control goes to calcula; without a match Label19 keeps its earlier text.
		CONTANO = LOF(3) / 150
		MENOS2 = CONTANO
busca2: 
		If CONTANO < 1 Then CONTANO = 1
		If CONTANO > LOF(3) / 150 Then
			RETARDO = 1
			GoTo calcula
		End If
		FileGet(3, MIT, CONTANO, True)
		If MENOS2 < 0.01 Then
			RETARDO = 1
			GoTo calcula
		End If 
		MENOS2 = MENOS2 / 2
		AÑO = Mid(MIT, 4, 2)
		CVAN = Mid(MIT, 4, 2)
		If AÑO > FECH Then
			CONTANO = Int(CONTANO - MENOS2 + 0.5)
			GoTo busca2
		ElseIf AÑO < FECH Then
			CONTANO = Int(CONTANO + MENOS2 + 0.5)
			GoTo busca2
		End If
		
		DESCRIP = Mid(MIT, 12, 15)
		MESA = Val(Mid(MIT, 132, 2))
		Label19.Text = Str(MESA)
		GoTo calcula
	End Sub


	''' <summary>
	''' F1 (112) prorates the Text3 day count over the days worked and writes the amount to Text4.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim TOT, TOTDIAS, PROYECTO, DIAS, MONTO, VECTOREA, CORE, AX, REAL, REAL2 As Double
		Dim ANOI, MESI, DIAI, AUX2 As Double
		Dim NOMBRE1, AUX1, FECHANOM1 As String
		Dim FECHA, LIGA As String
		
		If KeyCode = 38 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text2.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text2.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text2.SelectionLength = Len(Text2.Text)
		ElseIf KeyCode = 40 Then 
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text4.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text4.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text4.SelectionLength = Len(Text4.Text)
		ElseIf KeyCode = 112 Then 
			CORE = Val(Text3.Text)
			FECHANOM1 = Text1.Text
			FECHA = Label17.Text
			' AUX1 is 1 January of the year in Text1.
			NOMBRE1 = "0101" & VB.Right(Text1.Text, 2)
			AUX1 = NOMBRE1
			' Number 1 may still be open, and opening an open file number raises an error.
			FileClose(1)
			Dim VECTORT(100) As String
			
			AUX2 = 1
			Dim CLA, ANO As String
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, ANO)
			FileClose(1)
			
			' Two-digit years above "25" become 19xx, others 20xx, so "150390" becomes "15031990".
			' The test compares text, so it needs two digits.
			If VB.Right(FECHA, 2) > "25" Then
				CLA = "19"
			Else
				CLA = "20"
			End If
			FECHA = VB.Left(FECHA, 4) & CLA & VB.Right(FECHA, 2)
			If VB.Right(FECHANOM1, 2) > "25" Then
				CLA = "19"
			Else
				CLA = "20"
			End If
			FECHANOM1 = VB.Left(FECHANOM1, 4) & CLA & VB.Right(FECHANOM1, 2)
			If VB.Right(AUX1, 2) > "25" Then
				CLA = "19"
			Else
				CLA = "20"
			End If
			AUX1 = VB.Left(AUX1, 4) & CLA & VB.Right(AUX1, 2)
			' A zero or non-numeric Text3 falls back to 15.
			If CORE = 0 Then CORE = 15
AQUI: 
			' After windowing, ANOI takes characters 1-2, MESI characters 3-4 and DIAI the
			' four-digit year.
			ANOI = Val(VB.Left(FECHANOM1, 2))
			MESI = Val(Mid(FECHANOM1, 3, 2))
			DIAI = Val(VB.Right(FECHANOM1, 4))
			DIASMES(MESI, TOTDIAS, PROYECTO)
			DIAS = TOTDIAS - (PROYECTO - ANOI)
			
			If Combo1.Text = "N" Then
				VECTOREA = Val(Label16.Text)
			Else
				VECTOREA = Val(Label25.Text)
			End If
			ANOI = Val(VB.Left(FECHA, 2))
			MESI = Val(Mid(FECHA, 3, 2))
			DIAI = Val(VB.Right(FECHA, 4))
			' Years compare as numbers here. When Label17's year is earlier than Text1's, the
			' whole DIAS count is used.
			If DIAI < Val(VB.Right(AUX1, 4)) Then ' ----->  Verificar con 2 años no pagados
				TOT = DIAS
			Else
				DIASMES(MESI, TOTDIAS, PROYECTO)
				TOT = DIAS - (TOTDIAS - (PROYECTO - ANOI + 1))
			End If
			' CORE days per 365 worked, times the amount. CORE 15, TOT 73 and 300.00 give
			' 15/365*73 = 3, so 900.00 rounded to cents.
			MONTO = CORE / 365 * TOT
			AX = MONTO * VECTOREA
			AX = Int((AX * 100) + 0.5) / 100
comp2: 
			REAL = AX
			REAL2 = 11
			NUMEROS(LIGA, REAL, REAL2)
			Text4.Text = LIGA
			Text6.Focus()
		End If 
	End Sub


	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up (38) and Down (40) move between fields and select the whole text, so typing replaces
		' it.
		If KeyCode = 38 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text3.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text3.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text3.SelectionLength = Len(Text3.Text)
		End If 
		If KeyCode = 40 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text6.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text6.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text6.SelectionLength = Len(Text6.Text)
		End If 
	End Sub


	''' <summary>
	''' F1 works out the prorated vacation pay, its premium and its split, from Text6 and the dates
	''' in Label17 and Text1.
	''' </summary>
	Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim DIAS, IMPORTE, VECTOREA, VECES, AX, DIASINCA, REGTRA As Double
		Dim DIAIN, DIAFI, DIAFI1, DIAFI2, MESIN, ANOIN, AÑOSANTI, AÑOTRAB, TOTDIAS, PROYECTO As Double
		Dim SDIAS1, SDIAS2, SDIASI, ANTI, ANTI1, ANTI2, PRIMA1, PRIMA2 As Double
		Dim VAMOS, SALIENTEG, YA, OPCION, SALDIARI, VAC, REAL, REAL2 As Double
		Dim VECTORD, VECTORDA, VECTORDEVEN, VENCEESTIM As Double
		Dim VACA, ANOREAL As Double
		Dim AUX1, AUX3, SUBURATR, TEXTO, LIGA As String
		
		If KeyCode = 38 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text4.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text4.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text4.SelectionLength = Len(Text4.Text)
		ElseIf KeyCode = 40 Then 
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text7.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text7.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text7.SelectionLength = Len(Text7.Text)
		ElseIf KeyCode = 112 Then 
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, VACA)
			Input(1, ANOREAL)
			FileClose(1)
			Dim CLA, ANO As String
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, ANO)
			FileClose(1)
			SALIENTEG = Val(Text6.Text)
			YA = SALIENTEG
			If SALIENTEG = 0 Then GoTo cero
			OPCION = 1
			' proce runs first and sets SALDIARI, VAC and VAMOS. continua then jumps back to
			' proces or procesa by OPCION, so neither block may be entered before proce.
			GoTo proce
proces: 
			' YA holds Text6 as typed. procesa instead reads SALIENTEG as it stands after the
			' Vacaciones call.
			IMPORTE = YA
			
			' Example: IMPORTE 12, VAMOS 73, SALDIARI 300 and VAC 350 give VECTORD 2.4, VECTORDA
			' 720.00, VECTORDEVEN 840.00 and VENCEESTIM 120.00.
			VECTORD = IMPORTE / 365 * VAMOS
			VECTORDA = Int(VECTORD * SALDIARI * 100 + 0.5) / 100
			VECTORDEVEN = Int(VECTORD * VAC * 100 + 0.5) / 100
			VENCEESTIM = VECTORDEVEN - VECTORDA
			GoTo muestra
cero: 
			OPCION = 2
			GoTo proce
procesa: 
			IMPORTE = SALIENTEG
			
			VECTORD = IMPORTE / 365 * VAMOS
			VECTORDA = Int(VECTORD * SALDIARI * 100 + 0.5) / 100
			VECTORDEVEN = Int(VECTORD * VAC * 100 + 0.5) / 100
			VENCEESTIM = VECTORDEVEN - VECTORDA
muestra: 
			REAL = VECTORDEVEN
			REAL2 = 11
			NUMEROS(LIGA, REAL, REAL2)
			Text7.Text = LIGA
			SDIAS1 = SALDIARI * SALIENTEG / 365
			SDIAS2 = SALDIARI * SALIENTEG * 0.25 / 365
			SDIASI = SALDIARI * 15 / 365
			ANTI = VECTORDA
			ANTI1 = ANTI2
			' PRIMA1 is 25 percent of VECTORDA, rounded to cents: 180.00 in the example above.
			PRIMA1 = ANTI * 0.25
			PRIMA1 = Int(PRIMA1 * 100 + 0.5) / 100
			PRIMA2 = ANTI1 * 0.25
			PRIMA2 = Int(PRIMA2 * 100 + 0.5) / 100
			REAL = PRIMA1
			REAL2 = 11
			NUMEROS(LIGA, REAL, REAL2)
			Text10.Text = LIGA
			REAL = VENCEESTIM
			REAL2 = 11
			NUMEROS(LIGA, REAL, REAL2)
			Text21.Text = LIGA
			' This equals VECTORDA up to floating rounding.
			REAL = VECTORDEVEN - VENCEESTIM
			REAL2 = 11
			NUMEROS(LIGA, REAL, REAL2)
			TEXTO = LIGA
			Label24.Text = TEXTO
			' SUBURATR takes Str(VAMOS) before VAMOS is cut to the partial-year days. Str puts a
			' leading space before positive numbers.
			Label18.Text = SUBURATR
			Text12.Focus()
			GoTo sig
proce: 
			If Combo1.Text = "N" Then SALDIARI = Val(Label16.Text) Else SALDIARI = Val(Label25.Text)
			If ANOREAL = 1 Then
				VAC = SALDIARI
			Else
				' With ANOREAL other than 1 the rate rises by a sixth, so 300 becomes 350.
				VAC = SALDIARI * 7 / 6
			End If

			AUX3 = Label17.Text
			AUX1 = Text1.Text

			If VB.Right(AUX3, 2) > "25" Then
				CLA = "19"
			Else
				CLA = "20"
			End If
			AUX3 = VB.Left(AUX3, 4) & CLA & VB.Right(AUX3, 2)

			If VB.Right(AUX1, 2) > "25" Then
				CLA = "19"
			Else
				CLA = "20"
			End If
			AUX1 = VB.Left(AUX1, 4) & CLA & VB.Right(AUX1, 2)

			AÑOTRAB = Val(VB.Right(AUX3, 4))
			AÑOSANTI = Val(VB.Right(AUX1, 4))

			' ANOIN counts the whole calendar years strictly between the two dates: 1990 to 1995
			' gives 4. It is negative for dates in the same year; the day counts are then skipped
			' and stay 0.
			ANOIN = AÑOSANTI - AÑOTRAB - 1
			If ANOIN >= 0 Then
			Else
				GoTo salta
			End If
			MESIN = Val(Mid(AUX3, 3, 2))
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAIN = TOTDIAS - (PROYECTO - Val(VB.Left(AUX3, 2)))
			MESIN = 12
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAFI = TOTDIAS - (PROYECTO - 31)
			' Adding 1 counts both end days.
			DIAFI1 = (DIAFI - DIAIN) + 1
			MESIN = 1
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAIN = TOTDIAS - (PROYECTO - 1)
			MESIN = Val(Mid(AUX1, 3, 2))
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAFI = TOTDIAS - (PROYECTO - Val(VB.Left(AUX1, 2)))
			DIAFI2 = (DIAFI - DIAIN) + 1
			' Whole years count 365.25 days: 4 years give Int(1461) = 1461.
			REGTRA = Int(ANOIN * 365.25) + DIAFI1 + DIAFI2
salta: 
			' String + String concatenates here, so each side is MMDD text, e.g. "0315" against
			' "0601". For zero-padded fields, text order equals date order.
			If Mid(AUX3, 3, 2) + Mid(AUX3, 1, 2) > Mid(AUX1, 3, 2) + Mid(AUX1, 1, 2) Then
				REGTRA = Int(ANOIN * 365.25) + DIAFI1 + DIAFI2
			Else
				' When the start month-day is not later, the span is ANOIN + 1 whole years plus
				' the days between the two month-days. In the same year, REGTRA is 0 and only the
				' day span counts.
				REGTRA = Int((ANOIN + 1) * 365.25)
				GoTo proce1
			End If
proceso: 
			VAMOS = REGTRA
			DIAS = VAMOS / 365
			SUBURATR = Str(VAMOS)
			Vacaciones(DIAS, VECES, VACA, SALIENTEG)
			DIASINCA = DIAFI1 + DIAFI2
			If VAMOS > 0 Then VECES = VECES - 1
			' Past one year, only the days of the last partial year are prorated.
			If VAMOS > 365 Then VAMOS = DIASINCA
			GoTo continua

proce1: 
			MESIN = Val(Mid(AUX3, 3, 2))
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAIN = TOTDIAS - (PROYECTO - Val(VB.Left(AUX3, 2)))
			MESIN = Val(Mid(AUX1, 3, 2))
			DIASMES(MESIN, TOTDIAS, PROYECTO)
			DIAFI = TOTDIAS - (PROYECTO - Val(VB.Left(AUX1, 2)))
			VAMOS = REGTRA + (DIAFI - DIAIN + 1)
			AX = VAMOS
			SUBURATR = Str(VAMOS)
			DIAS = VAMOS / 365
			Vacaciones(DIAS, VECES, VACA, SALIENTEG)
			DIASINCA = (DIAFI - DIAIN) + 1
			If VAMOS > 0 Then VECES = VECES - 1
			If VAMOS > 365 Then VAMOS = DIASINCA
continua: 
			If (OPCION = 1) Then GoTo proces
			If (OPCION = 2) Then GoTo procesa
sig: 
		End If
	End Sub


	Private Sub Text7_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text6.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text6.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text6.SelectionLength = Len(Text6.Text)
		End If

		If KeyCode = 40 Then
			'UPGRADE_ISSUE: SetFocus no es compatible con Visual Basic .NET. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4CD923FE-E666-4A8D-87DA-C504C8096BCD"'
			Text21.Focus()
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text21.SelectionStart = 0
			'UPGRADE_WARNING: El método TextBox.SelLength ha cambiado a un nuevo comportamiento. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Text21.SelectionLength = Len(Text21.Text)
		End If
	End Sub


End Class
