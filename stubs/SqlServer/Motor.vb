' Stand-in for SQL Server's engine: each database is a SQLite file (Mono.Data.Sqlite) in the
' folder named by CTW_DATOS; a narrow subset of T-SQL is translated to SQLite, and stored
' procedures from the db/ scripts are kept in memory and interpreted statement by statement.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class Proc
    Public Params As New List(Of String), Cuerpo As String
End Class

Public Module Motor
    Public ReadOnly Cerrojo As New Object()
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Carpeta As String
    ReadOnly Conexiones As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    ReadOnly Procs As New Dictionary(Of String, Proc)(StringComparer.OrdinalIgnoreCase) ' "db.nombre"
    ReadOnly IC As StringComparison = StringComparison.OrdinalIgnoreCase
    ' Words after which a 'string' is a value, not a column alias.
    ReadOnly Claves As New HashSet(Of String)({"AND", "OR", "NOT", "IN", "IS", "LIKE", "THEN", "ELSE", "WHEN", "SELECT",
        "WHERE", "ON", "SET", "VALUES", "BY", "RETURN", "BETWEEN", "CASE", "DEFAULT", "HAVING", "TOP", "INTO", "FROM",
        "JOIN", "UNION", "ALL", "DISTINCT", "EXEC", "PRINT"}, StringComparer.OrdinalIgnoreCase)

    ''' <summary>Recreates every database from its db/ script, then loads the sample rows.</summary>
    Sub Inicia(args As String())
        CultureInfo.DefaultThreadCurrentCulture = Inv
        Threading.Thread.CurrentThread.CurrentCulture = Inv
        Dim raiz = args(0)
        Carpeta = Environment.GetEnvironmentVariable("CTW_DATOS")
        If String.IsNullOrEmpty(Carpeta) Then Carpeta = Path.Combine(Path.GetTempPath(), "ctwdatos")
        Directory.CreateDirectory(Carpeta)
        Dim bases As New List(Of String()) From {New String() {"erp_cie", "erp_cie"}, New String() {"ERP_GALSAZO", "ERP_GALSAZO"}, New String() {"CTW", "CTW"}}
        For Each l In args.Skip(1) : bases.Add({l, "Contabilidad"}) : Next
        For Each b In bases
            For Each f In Directory.GetFiles(Carpeta)
                Dim n = Path.GetFileName(f)
                If n.Equals(b(0) & ".db", IC) OrElse n.StartsWith(b(0) & ".db-", IC) Then File.Delete(f)
            Next
            SqliteConnection.CreateFile(Path.Combine(Carpeta, b(0) & ".db"))
        Next
        For Each b In bases : Script(b(0), File.ReadAllText(Path.Combine(raiz, "db", b(1) & ".sql"))) : Next
        Using c = Abre(Nothing)
            Ejecuta(c, File.ReadAllText(Path.Combine(raiz, "stubs", "SqlServer", "Datos.sql")))
        End Using
    End Sub

    ''' <summary>The database's name as served (its file name), looked up case-insensitively.</summary>
    Function Nombre(db As String) As String
        For Each f In Directory.GetFiles(Carpeta, "*.db")
            If Path.GetFileNameWithoutExtension(f).Equals(db, IC) Then Return Path.GetFileNameWithoutExtension(f)
        Next
        Return Nothing
    End Function

    ''' <summary>A connection whose main is db (or an empty in-memory one), with all other databases attached.</summary>
    Function Abre(db As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & If(db Is Nothing, ":memory:", Path.Combine(Carpeta, db & ".db")))
        c.Open()
        Ejecuta(c, "PRAGMA busy_timeout = 5000")
        For Each f In Directory.GetFiles(Carpeta, "*.db")
            Dim n = Path.GetFileNameWithoutExtension(f)
            If Not n.Equals(db, IC) Then Ejecuta(c, "ATTACH DATABASE '" & f.Replace("'", "''") & "' AS """ & n & """")
        Next
        Return c
    End Function

    Function Conexion(db As String) As SqliteConnection
        If Not Conexiones.ContainsKey(db) Then Conexiones(db) = Abre(db)
        Return Conexiones(db)
    End Function

    Sub Ejecuta(c As SqliteConnection, sql As String)
        Using cmd = c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs a script of GO-separated batches; CREATE PROCEDURE batches are kept, not run.</summary>
    Sub Script(db As String, texto As String)
        For Each bloque As String In Regex.Split(texto, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            Dim t = Tokens(bloque)
            Dim s = Significativos(t)
            If s.Count < 2 Then Continue For
            Dim w0 = t(s(0)).ToUpperInvariant(), w1 = t(s(1)).ToUpperInvariant()
            If w0 = "CREATE" AndAlso (w1 = "PROC" OrElse w1 = "PROCEDURE") Then
                Dim i = s(2), partes As New List(Of String)
                While i < t.Count AndAlso Not t(i).StartsWith("@") AndAlso Not t(i).Equals("AS", IC)
                    If Sig(t(i)) AndAlso t(i) <> "." Then partes.Add(Desnuda(t(i)))
                    i += 1
                End While
                Dim fin As Integer, p As New Proc()
                For Each d In Trozos(t, i, "AS", fin)
                    ' Only each parameter's name is kept, so a default value written in the
                    ' declaration is dropped, unlike SQL Server, which uses that default when the
                    ' caller omits the argument.
                    Dim v = Tokens(d).FirstOrDefault(Function(k) k.StartsWith("@"))
                    If v IsNot Nothing Then p.Params.Add(v)
                Next
                Dim m = Regex.Match(String.Concat(t.Skip(fin + 1)).Trim(), "^BEGIN\b(.*)\bEND$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                p.Cuerpo = If(m.Success, m.Groups(1).Value, String.Concat(t.Skip(fin + 1)))
                Procs(db & "." & partes.Last()) = p
            ElseIf w0 = "CREATE" AndAlso w1 = "FUNCTION" Then
                ' Only dbo.alltrim is expected; Traduce turns it into trim().
            Else
                Ejecuta(Conexion(db), Traduce(bloque, db))
            End If
        Next
    End Sub

    ' ---- Tokens -------------------------------------------------------------------------------

    ''' <summary>Splits T-SQL into tokens: whitespace, 'strings', [names], "names", words, @vars, symbols. Comments become " ".</summary>
    Function Tokens(s As String) As List(Of String)
        Dim r As New List(Of String), i = 0
        While i < s.Length
            Dim c = s(i), j = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < s.Length AndAlso Char.IsWhiteSpace(s(j)) : j += 1 : End While
            ElseIf c = "-"c AndAlso j < s.Length AndAlso s(j) = "-"c Then
                While j < s.Length AndAlso s(j) <> vbLf : j += 1 : End While
                r.Add(" ") : i = j : Continue While
            ElseIf c = "/"c AndAlso j < s.Length AndAlso s(j) = "*"c Then
                j = s.IndexOf("*/", j) : j = If(j < 0, s.Length, j + 2)
                r.Add(" ") : i = j : Continue While
            ElseIf c = "'"c Then
                Do
                    j = s.IndexOf("'"c, j) : j = If(j < 0, s.Length, j + 1)
                    If j < s.Length AndAlso s(j) = "'"c Then j += 1 Else Exit Do
                Loop
            ElseIf c = "["c OrElse c = """"c Then
                j = s.IndexOf(If(c = "["c, "]"c, """"c), j) : j = If(j < 0, s.Length, j + 1)
            ElseIf Char.IsLetterOrDigit(c) OrElse "_@#".IndexOf(c) >= 0 Then
                While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse "_@#$".IndexOf(s(j)) >= 0 OrElse
                                            (Char.IsDigit(c) AndAlso s(j) = "."c))
                    j += 1
                End While
                If j = i + 1 AndAlso (c = "N"c OrElse c = "n"c) AndAlso j < s.Length AndAlso s(j) = "'"c Then i = j : Continue While
            End If
            r.Add(s.Substring(i, j - i)) : i = j
        End While
        Return r
    End Function

    Function Sig(k As String) As Boolean
        Return k.Trim() <> ""
    End Function

    Function Significativos(t As List(Of String)) As List(Of Integer)
        Return Enumerable.Range(0, t.Count).Where(Function(i) Sig(t(i))).ToList()
    End Function

    Function Sigue(t As List(Of String), i As Integer) As Integer
        If i < 0 Then Return -1
        For j = i + 1 To t.Count - 1
            If Sig(t(j)) Then Return j
        Next
        Return -1
    End Function

    Function Palabra(k As String) As Boolean
        Return k.Length > 0 AndAlso (Char.IsLetterOrDigit(k(0)) OrElse k(0) = "_"c OrElse k(0) = "#"c)
    End Function

    Function Desnuda(k As String) As String
        Return If(k.Length > 1 AndAlso (k(0) = "["c OrElse k(0) = """"c), k.Substring(1, k.Length - 2), k)
    End Function

    ''' <summary>Pieces of t from desde, split at top-level commas, up to the top-level word alto (fin = its index).</summary>
    Function Trozos(t As List(Of String), desde As Integer, alto As String, ByRef fin As Integer) As List(Of String)
        Dim r As New List(Of String), sb As New StringBuilder(), d = 0
        fin = desde
        While fin < t.Count
            Dim k = t(fin)
            If k = "(" Then d += 1
            If k = ")" Then d -= 1
            If d = 0 AndAlso alto IsNot Nothing AndAlso k.Equals(alto, IC) Then Exit While
            If d = 0 AndAlso k = "," Then r.Add(sb.ToString()) : sb.Clear() Else sb.Append(k)
            fin += 1
        End While
        r.Add(sb.ToString())
        Return r
    End Function

    ''' <summary>The statements of a batch or procedure body, split at top-level ';'.</summary>
    Function Sentencias(sql As String) As List(Of String)
        Dim r As New List(Of String), sb As New StringBuilder(), d = 0
        For Each k In Tokens(sql)
            If k = "(" Then d += 1
            If k = ")" Then d -= 1
            If d = 0 AndAlso k = ";" Then r.Add(sb.ToString()) : sb.Clear() Else sb.Append(k)
        Next
        r.Add(sb.ToString())
        Return r.Where(Function(x) Sig(x)).ToList()
    End Function

    ''' <summary>T-SQL to SQLite: dbo, [names], 'aliases', ISNULL, GETDATE(), alltrim, IDENTITY keys.</summary>
    Function Traduce(sql As String, db As String) As String
        Dim t = Tokens(sql), o As New List(Of String), i = 0
        While i < t.Count
            Dim k = t(i), u = Desnuda(k).ToUpperInvariant(), n = Sigue(t, i)
            Dim prev = o.LastOrDefault(AddressOf Sig)
            If u = "DBO" AndAlso n > 0 AndAlso t(n) = "." Then i = n + 1 : Continue While
            Dim n2 = Sigue(t, n)
            If n > 0 AndAlso t(n) = "." AndAlso n2 > 0 AndAlso Desnuda(t(n2)).Equals("dbo", IC) AndAlso Desnuda(k).Equals(db, IC) Then k = "main"
            If k.StartsWith("[") Then k = """" & Desnuda(k) & """"
            If Palabra(k) Then
                Select Case u
                    Case "ISNULL" : k = "ifnull"
                    Case "GETDATE" : k = "datetime('now','localtime')" : i = Sigue(t, n)
                    Case "ALLTRIM"
                        k = "trim"
                        If o.Count >= 2 AndAlso o(o.Count - 1) = "." Then o.RemoveRange(o.Count - 2, 2)
                End Select
            ElseIf k.StartsWith("'") AndAlso prev IsNot Nothing AndAlso
                   (prev = ")" OrElse prev.StartsWith("""") OrElse (Palabra(prev) AndAlso Not Claves.Contains(prev))) Then
                k = """" & k.Substring(1, k.Length - 2).Replace("''", "'") & """"
            End If
            o.Add(k) : i += 1
        End While
        Return Regex.Replace(String.Concat(o), "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+PRIMARY\s+KEY",
                             "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
    End Function

    ' ---- Execution ----------------------------------------------------------------------------

    Sub Lote(r As Respuesta, db As String, sql As String, vars As Dictionary(Of String, Object), tok As Byte)
        For Each s In Sentencias(sql) : Sentencia(r, db, s, vars, tok) : Next
    End Sub

    ''' <summary>Runs a stored procedure (db.dbo.name, or name in the current database) on a connection whose main is its database.</summary>
    Sub Procedimiento(r As Respuesta, db As String, nombre As String, vars As Dictionary(Of String, Object))
        Dim partes = Tokens(nombre).Where(Function(k) Sig(k) AndAlso k <> ".").Select(AddressOf Desnuda).ToList()
        Dim base = If(partes.Count >= 3, Motor.Nombre(partes(0)), db)
        Dim p As Proc = Nothing
        If base Is Nothing OrElse Not Procs.TryGetValue(base & "." & partes.Last(), p) Then
            Throw New Exception("Could not find stored procedure '" & nombre & "'.")
        End If
        For Each v In p.Params
            ' An argument the caller left out becomes NULL here, unlike SQL Server, which rejects
            ' the call when that parameter has no default.
            If Not vars.ContainsKey(v) Then vars(v) = DBNull.Value
        Next
        Lote(r, base, p.Cuerpo, vars, &HFF)
    End Sub

    ''' <summary>One statement: DECLARE, SET @v =, SELECT @v = ..., SELECT (a result set), or anything else (row count).</summary>
    Sub Sentencia(r As Respuesta, db As String, sql As String, vars As Dictionary(Of String, Object), tok As Byte)
        Dim t = Tokens(sql), s = Significativos(t), fin As Integer
        Dim u = t(s(0)).ToUpperInvariant()
        Dim asigna = s.Count > 2 AndAlso t(s(1)).StartsWith("@") AndAlso t(s(2)) = "="
        If u = "DECLARE" Then
            For Each d In Trozos(t, s(1), Nothing, fin)
                Dim eq = d.IndexOf("="c)
                vars(Tokens(d).First(AddressOf Sig)) = If(eq < 0, DBNull.Value, Escalar(db, "SELECT " & d.Substring(eq + 1), vars))
            Next
        ElseIf u = "SET" Then ' SET @v = expr; other SET options (NOCOUNT...) are ignored
            If asigna Then vars(t(s(1))) = Escalar(db, "SELECT " & String.Concat(t.Skip(s(2) + 1)), vars)
        ElseIf u = "SELECT" AndAlso asigna Then ' T-SQL: no row leaves the variables as they were
            Dim items = Trozos(t, s(1), "FROM", fin)
            Dim q = "SELECT " & String.Join(",", items.Select(Function(x) x.Substring(x.IndexOf("="c) + 1))) & " " & String.Concat(t.Skip(fin))
            Using c = Comando(db, q, vars), rd = c.ExecuteReader()
                If rd.Read() Then
                    For i = 0 To items.Count - 1 : vars(items(i).Substring(0, items(i).IndexOf("="c)).Trim()) = rd.GetValue(i) : Next
                End If
            End Using
        ElseIf u = "SELECT" Then
            Dim n As Integer
            Using c = Comando(db, sql, vars), rd = c.ExecuteReader()
                n = Resultado(r, rd)
            End Using
            r.Done(tok, &H10, &HC1, n)
        Else
            Dim n As Integer
            Using c = Comando(db, sql, vars)
                n = c.ExecuteNonQuery()
            End Using
            Dim k = Array.IndexOf({"INSERT", "DELETE", "UPDATE"}, u)
            If k >= 0 Then r.Done(tok, &H10, &HC3 + k, n) Else r.Done(tok, 0, 0, 0)
        End If
    End Sub

    Function Escalar(db As String, q As String, vars As Dictionary(Of String, Object)) As Object
        Using c = Comando(db, q, vars)
            Return If(c.ExecuteScalar(), DBNull.Value)
        End Using
    End Function

    ''' <summary>The translated command, with every @variable it names bound (DBNull if unknown).</summary>
    Function Comando(db As String, tsql As String, vars As Dictionary(Of String, Object)) As SqliteCommand
        Dim c = Conexion(db).CreateCommand()
        c.CommandText = Traduce(tsql, db)
        For Each k In Tokens(c.CommandText).Where(Function(x) x.StartsWith("@")).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim v As Object = Nothing
            vars.TryGetValue(k, v)
            If v Is Nothing OrElse IsDBNull(v) Then
                v = DBNull.Value
            ElseIf TypeOf v Is DateTime Then
                v = Texto(v)
            ElseIf TypeOf v Is Boolean Then
                v = If(CBool(v), 1L, 0L)
            ElseIf TypeOf v Is Decimal OrElse TypeOf v Is Single Then
                ' Decimal and Single values are bound as Double, so a decimal may lose digits
                ' here, unlike SQL Server, whose decimal and money types keep the exact value.
                v = Convert.ToDouble(v)
            End If
            c.Parameters.Add(New SqliteParameter(k, v))
        Next
        Return c
    End Function

    ''' <summary>Sends a result set; column types from the declared SQLite types, else from the values.</summary>
    Function Resultado(r As Respuesta, rd As SqliteDataReader) As Integer
        Dim n = rd.FieldCount, nombres As New List(Of String), tipos(n - 1) As Tipo, filas As New List(Of Object())
        For i = 0 To n - 1
            nombres.Add(rd.GetName(i))
            tipos(i) = TipoDeclarado(rd.GetDataTypeName(i))
        Next
        While rd.Read()
            Dim f(n - 1) As Object
            For i = 0 To n - 1 : f(i) = rd.GetValue(i) : Next
            filas.Add(f)
        End While
        For i = 0 To n - 1
            If tipos(i) IsNot Nothing Then Continue For
            Dim col = i
            Dim vals = filas.Select(Function(f) f(col)).Where(Function(v) Not IsDBNull(v)).ToList()
            ' A column without a declared type is sent as a string when it has no non-null value
            ' or any string value, as float when any value is a Double, and otherwise as bigint;
            ' SQL Server would send the expression's own type instead.
            tipos(i) = If(vals.Count = 0 OrElse vals.Any(Function(v) TypeOf v Is String), New Tipo(&HE7, 8000),
                          If(vals.Any(Function(v) TypeOf v Is Double), New Tipo(&H6D, 8), New Tipo(&H26, 8)))
        Next
        r.Tabla(nombres, tipos, filas)
        Return filas.Count
    End Function

    Function TipoDeclarado(d As String) As Tipo
        d = If(d, "").ToLowerInvariant()
        If d = "" Then Return Nothing
        If d.Contains("bigint") Then Return New Tipo(&H26, 8)
        If d.Contains("int") Then Return New Tipo(&H26, 4)
        If d.StartsWith("bit") Then Return New Tipo(&H68, 1)
        If {"float", "real", "money", "dec", "numeric", "double"}.Any(Function(x) d.Contains(x)) Then Return New Tipo(&H6D, 8)
        If d.Contains("date") OrElse d.Contains("time") Then Return New Tipo(&H6F, 8)
        Return New Tipo(&HE7, 8000)
    End Function

    ' ---- Conversions --------------------------------------------------------------------------

    Function Booleano(v As Object) As Boolean
        If TypeOf v Is Boolean Then Return CBool(v)
        If TypeOf v Is String Then Return v.ToString() = "1" OrElse v.ToString().Equals("true", IC)
        Return Convert.ToDouble(v, Inv) <> 0
    End Function

    Function Fecha(v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        Return DateTime.Parse(v.ToString(), Inv)
    End Function

    Function Texto(v As Object) As String
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", Inv)
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
        Return Convert.ToString(v, Inv)
    End Function
End Module
