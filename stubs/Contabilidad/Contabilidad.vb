' Stand-in for the ledger system's SDK (a vendor's Windows library and its service), which can't be
' had here. Each company's ledger is the SQLite file <empresa>.db in the folder named by the
' environment variable CTW_DATOS: the same file that the SQL Server stand-in serves as that
' company's database (tables Polizas and Movimientos of db/Contabilidad.sql).
' Every call returns a result code: 0 done, else one of the codes below.

Public Class MovimientoPoliza
    Public Cuenta As String
    Public Concepto As String
    Public Cargo As Double
    Public Abono As Double
End Class

''' <summary>A póliza of the ledger: its ejercicio and periodo are the year and month of Fecha.</summary>
Public Class PolizaContable
    Public Tipo As Integer
    Public Folio As Integer
    Public Fecha As Date
    Public Concepto As String
    Public Movimientos As New List(Of MovimientoPoliza)
End Class

Public Module SDKContabilidad
    Public Const EMPRESA_NO_EXISTE As Integer = 1
    Public Const EMPRESA_NO_ABIERTA As Integer = 2
    Public Const FOLIO_OCUPADO As Integer = 3
    Public Const POLIZA_NO_EXISTE As Integer = 4
    Public Const ERROR_GENERAL As Integer = 99

    Private Empresa As SqliteConnection

    ''' <summary>Opens the ledger of that company (its database name); any open one is closed first.</summary>
    Public Function AbreEmpresa(Nombre As String) As Integer
        CierraEmpresa()
        Dim Carpeta As String = Environment.GetEnvironmentVariable("CTW_DATOS")
        If String.IsNullOrEmpty(Nombre) OrElse String.IsNullOrEmpty(Carpeta) OrElse Nombre.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return EMPRESA_NO_EXISTE
        Dim Archivo As String = Path.Combine(Carpeta, Nombre & ".db")
        If Not File.Exists(Archivo) Then Return EMPRESA_NO_EXISTE
        Try
            Empresa = New SqliteConnection("Data Source=" & Archivo & ";Version=3;FailIfMissing=True")
            Empresa.Open()
            Ejecuta("PRAGMA busy_timeout = 5000")
            Ejecuta("SELECT COUNT(*) FROM Polizas")
            Return 0
        Catch ex As Exception
            CierraEmpresa()
            Return EMPRESA_NO_EXISTE
        End Try
    End Function

    Public Function CierraEmpresa() As Integer
        If Empresa IsNot Nothing Then
            Empresa.Dispose()
            Empresa = Nothing
        End If
        Return 0
    End Function

    ''' <summary>Creates the póliza with its lines; its folio must be free for its ejercicio, periodo and tipo.</summary>
    Public Function CreaPoliza(Poliza As PolizaContable) As Integer
        If Empresa Is Nothing Then Return EMPRESA_NO_ABIERTA
        Try
            If Ejecuta("SELECT COUNT(*) FROM Polizas WHERE Ejercicio = @e AND Periodo = @p AND Tipo = @t AND Folio = @f",
                       Poliza.Fecha.Year, Poliza.Fecha.Month, Poliza.Tipo, Poliza.Folio) > 0 Then Return FOLIO_OCUPADO
            Using Tx As SqliteTransaction = Empresa.BeginTransaction()
                Ejecuta("INSERT INTO Polizas (Ejercicio, Periodo, Tipo, Folio, Fecha, Concepto) VALUES (@e, @p, @t, @f, @d, @c)",
                        Poliza.Fecha.Year, Poliza.Fecha.Month, Poliza.Tipo, Poliza.Folio, Poliza.Fecha.ToString("yyyy-MM-dd HH:mm:ss"), Poliza.Concepto)
                Dim Id As Long = Ejecuta("SELECT last_insert_rowid()")
                Dim Numero As Integer = 0
                For Each M As MovimientoPoliza In Poliza.Movimientos
                    Numero += 1
                    Ejecuta("INSERT INTO Movimientos (IdPoliza, NumMovto, Cuenta, Concepto, Cargo, Abono) VALUES (@i, @n, @c, @o, @g, @a)",
                            Id, Numero, M.Cuenta, M.Concepto, M.Cargo, M.Abono)
                Next
                Tx.Commit()
            End Using
            Return 0
        Catch ex As Exception
            Return ERROR_GENERAL
        End Try
    End Function

    ''' <summary>Finds the póliza of the open company by ejercicio, periodo, tipo and folio, with its lines.</summary>
    Public Function BuscaPoliza(Ejercicio As Integer, Periodo As Integer, Tipo As Integer, Folio As Integer, ByRef Poliza As PolizaContable) As Integer
        Poliza = Nothing
        If Empresa Is Nothing Then Return EMPRESA_NO_ABIERTA
        Try
            Dim Id As Long = 0
            Using Cmd As SqliteCommand = Comando("SELECT Id, Fecha, Concepto FROM Polizas WHERE Ejercicio = @e AND Periodo = @p AND Tipo = @t AND Folio = @f", Ejercicio, Periodo, Tipo, Folio)
                Using Dr As SqliteDataReader = Cmd.ExecuteReader()
                    If Not Dr.Read() Then Return POLIZA_NO_EXISTE
                    Id = Dr.GetInt64(0)
                    Poliza = New PolizaContable With {.Tipo = Tipo, .Folio = Folio, .Fecha = Date.Parse(Dr.GetValue(1).ToString()), .Concepto = Dr.GetString(2)}
                End Using
            End Using
            Using Cmd As SqliteCommand = Comando("SELECT Cuenta, Concepto, Cargo, Abono FROM Movimientos WHERE IdPoliza = @i ORDER BY NumMovto", Id)
                Using Dr As SqliteDataReader = Cmd.ExecuteReader()
                    While Dr.Read()
                        Poliza.Movimientos.Add(New MovimientoPoliza With {.Cuenta = Dr.GetString(0), .Concepto = Dr.GetString(1), .Cargo = Dr.GetDouble(2), .Abono = Dr.GetDouble(3)})
                    End While
                End Using
            End Using
            Return 0
        Catch ex As Exception
            Poliza = Nothing
            Return ERROR_GENERAL
        End Try
    End Function

    ' The parameters are bound in the order in which their names first appear in the text.
    Private Function Comando(Texto As String, ParamArray Valores() As Object) As SqliteCommand
        Dim Cmd As New SqliteCommand(Texto, Empresa)
        Dim Nombres As New List(Of String)
        For Each M As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Texto, "@\w+")
            If Not Nombres.Contains(M.Value) Then Nombres.Add(M.Value)
        Next
        For i As Integer = 0 To Valores.Length - 1
            Cmd.Parameters.AddWithValue(Nombres(i), Valores(i))
        Next
        Return Cmd
    End Function

    Private Function Ejecuta(Texto As String, ParamArray Valores() As Object) As Object
        Using Cmd As SqliteCommand = Comando(Texto, Valores)
            Return Cmd.ExecuteScalar()
        End Using
    End Function
End Module
