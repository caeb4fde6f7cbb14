' Stand-in for COM ADODB over the Jet provider: reads a SQLite file (Mono.Data.Sqlite) in place of the Access database sua.mdb.
Imports Mono.Data.Sqlite

Namespace Global.ADODB
    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Enum CommandTypeEnum
        adCmdText = 1
    End Enum

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Class Connection
        Friend sqlite As SqliteConnection

        ' Takes the Data Source of a Jet connection string as the path of the SQLite file; the file must exist,
        ' as with Jet. The database password has no meaning for the SQLite file and is not used.
        Public Sub Open(ByVal ConnectionString As String)
            Dim archivo As String = Nothing
            For Each parte As String In ConnectionString.Split(";"c)
                Dim igual As Integer = parte.IndexOf("="c)
                If igual > 0 AndAlso String.Equals(parte.Substring(0, igual).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    archivo = parte.Substring(igual + 1).Trim().Replace("\", "/")
                End If
            Next
            If String.IsNullOrEmpty(archivo) Then Throw New ArgumentException("Data Source", NameOf(ConnectionString))
            Dim cadena As New SqliteConnectionStringBuilder()
            cadena.DataSource = archivo
            cadena.FailIfMissing = True
            sqlite = New SqliteConnection(cadena.ConnectionString)
            sqlite.Open()
        End Sub

        Public Sub Close()
            If sqlite IsNot Nothing Then sqlite.Close()
            sqlite = Nothing
        End Sub
    End Class

    Public Class Parameter
        Friend ReadOnly Nombre As String
        Friend ReadOnly Valor As Object

        Friend Sub New(ByVal nombre As String, ByVal valor As Object)
            Me.Nombre = nombre
            Me.Valor = valor
        End Sub
    End Class

    Public Class Parameters
        Friend ReadOnly Lista As New List(Of Parameter)

        Public Sub Append(ByVal Object1 As Object)
            Lista.Add(DirectCast(Object1, Parameter))
        End Sub
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        Public ReadOnly Property Parameters As New Parameters

        ' The '?' markers of CommandText take the appended parameters' values in order.
        Public Function CreateParameter(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal Direction As ParameterDirectionEnum, ByVal Size As Integer, ByVal Value As Object) As Parameter
            ' Type, Direction and Size are ignored and only the value is kept, unlike ADO, where
            ' the Parameter carries them to the provider.
            Return New Parameter(Name, Value)
        End Function
    End Class

    Public Class Field
        ''' <summary>
        ''' Value is read-only in this stub, unlike ADO, where a field's Value can be assigned.
        ''' </summary>
        Public ReadOnly Property Value As Object

        Friend Sub New(ByVal valor As Object)
            Value = valor
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly registro As Recordset

        Friend Sub New(ByVal registro As Recordset)
            Me.registro = registro
        End Sub

        ' A field by name (as Jet, without regard to case) or by position in the current record.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return New Field(registro.ValorActual(Index))
            End Get
        End Property
    End Class

    ' The rows of the query are read when it opens; the cursor walks them forward.
    Public Class Recordset
        Private nombres As New List(Of String)
        Private filas As New List(Of Object())
        Private posicion As Integer

        Public ReadOnly Property Fields As Fields

        Public Sub New()
            Fields = New Fields(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return Fields(Index)
            End Get
        End Property

        ''' <summary>
        ''' CursorType and LockType are ignored: every row is copied once here, so later changes to
        ''' the table are not seen, unlike an ADO dynamic cursor.
        ''' </summary>
        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockOptimistic)
            Dim conexion As Connection = TryCast(ActiveConnection, Connection)
            Dim orden As Command = TryCast(Source, Command)
            Using consulta As SqliteCommand = New SqliteCommand()
                If orden IsNot Nothing Then
                    If conexion Is Nothing Then conexion = orden.ActiveConnection
                    consulta.CommandText = orden.CommandText
                    For Each p As Parameter In orden.Parameters.Lista
                        consulta.Parameters.Add(New SqliteParameter() With {.Value = If(p.Valor, DBNull.Value)})
                    Next
                Else
                    consulta.CommandText = CStr(Source)
                End If
                consulta.Connection = conexion.sqlite
                nombres = New List(Of String)
                filas = New List(Of Object())
                Using lector As SqliteDataReader = consulta.ExecuteReader()
                    For i As Integer = 0 To lector.FieldCount - 1
                        nombres.Add(lector.GetName(i))
                    Next
                    While lector.Read()
                        Dim fila(lector.FieldCount - 1) As Object
                        lector.GetValues(fila)
                        filas.Add(fila)
                    End While
                End Using
            End Using
            posicion = 0
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return posicion >= filas.Count
            End Get
        End Property

        ' The cursor never moves backwards, so it stands before the first row only when there is none.
        Public ReadOnly Property BOF As Boolean
            Get
                Return filas.Count = 0
            End Get
        End Property

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("EOF")
            posicion += 1
        End Sub

        Public Sub Close()
            ' After Close, EOF reads True here, while ADO raises an error when a closed Recordset
            ' is used.
            filas = New List(Of Object())
            posicion = 0
        End Sub

        Friend Function ValorActual(ByVal Index As Object) As Object
            If EOF Then Throw New InvalidOperationException("EOF")
            Dim columna As Integer
            If TypeOf Index Is String Then
                columna = nombres.FindIndex(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If columna < 0 Then Throw New IndexOutOfRangeException(CStr(Index))
            Else
                columna = CInt(Index)
            End If
            Return filas(posicion)(columna)
        End Function
    End Class
End Namespace
