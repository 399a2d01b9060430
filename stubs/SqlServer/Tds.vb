' Stand-in for the two SQL Servers that CTWSyncDim talks to: just enough of TDS 7.4 for the
' managed System.Data.SqlClient (no TLS, no MARS), executing on SQLite files (see Motor.vb).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module Servidor
    Sub Main(args As String())
        If args.Length < 1 Then Console.Error.WriteLine("uso: SqlServer.exe <repoRoot> <ledger1> <ledger2> ...") : Environment.Exit(2)
        Motor.Inicia(args)
        For Each puerto In {1045, 1433}
            Dim l As New TcpListener(IPAddress.Loopback, puerto)
            l.Start()
            Dim t As New Thread(Sub()
                                    Do
                                        Dim c = l.AcceptTcpClient()
                                        Dim s As New Sesion(c)
                                        Dim h As New Thread(AddressOf s.Atiende) With {.IsBackground = True}
                                        h.Start()
                                    Loop
                                End Sub) With {.IsBackground = True}
            t.Start()
        Next
        Console.WriteLine("SqlServer listo (" & Motor.Carpeta & "; puertos 1045 y 1433)")
        Console.Out.Flush()
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

''' <summary>A TDS type: code, length, precision/scale (decimal) and collation (strings).</summary>
Public Class Tipo
    Public Code As Byte, Len As Integer, Prec As Byte, Escala As Byte, Col As Byte()
    Public Shared ReadOnly Colacion As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS
    Public Sub New(c As Byte, l As Integer)
        Code = c : Len = l : Col = Colacion
    End Sub
    Public Function EsTexto() As Boolean
        Return Code = &HE7 OrElse Code = &HEF OrElse Code = &HA7 OrElse Code = &HAF
    End Function
End Class

Public Class Param
    Public Nombre As String, Salida As Boolean, T As Tipo, Valor As Object
End Class

''' <summary>Builds the token stream of one response (little-endian, as TDS wants).</summary>
Public Class Respuesta
    Public ReadOnly M As New MemoryStream()
    Public ReadOnly W As BinaryWriter
    Private UltimoDone As Long = -1
    Shared ReadOnly Latin As Encoding = Encoding.GetEncoding(1252)

    Public Sub New()
        W = New BinaryWriter(M, Encoding.Unicode)
    End Sub

    Public Sub BTexto(s As String)
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token with a USHORT length before its body.</summary>
    Public Sub Token(code As Byte, cuerpo As Action(Of Respuesta))
        Dim r As New Respuesta()
        cuerpo(r)
        W.Write(code) : W.Write(CUShort(r.M.Length)) : W.Write(r.M.ToArray())
    End Sub

    Public Sub EnvChange(tipo As Byte, nuevo As String, viejo As String)
        Token(&HE3, Sub(r)
                        r.W.Write(tipo) : r.BTexto(nuevo) : r.BTexto(viejo)
                    End Sub)
    End Sub

    ''' <summary>DONE, DONEPROC or DONEINPROC, with the MORE bit; Final clears it on the last one.</summary>
    Public Sub Done(tok As Byte, estado As Integer, cmd As Integer, filas As Long)
        W.Write(tok) : UltimoDone = M.Position
        W.Write(CUShort(estado Or 1)) : W.Write(CUShort(cmd)) : W.Write(filas)
    End Sub

    Public Function Final(tok As Byte) As Byte()
        If UltimoDone < 0 Then Done(tok, 0, 0, 0)
        Dim b = M.ToArray()
        b(CInt(UltimoDone)) = CByte(b(CInt(UltimoDone)) And &HFE)
        Return b
    End Function

    Public Shared Function ErrorTds(numero As Integer, texto As String, tok As Byte) As Byte()
        Dim r As New Respuesta()
        r.Token(&HAA, Sub(e)
                          ' Every error goes out with state 1 and severity 16 whatever the
                          ' failure, unlike SQL Server, whose severity and state depend on the
                          ' error.
                          e.W.Write(numero) : e.W.Write(CByte(1)) : e.W.Write(CByte(16))
                          e.W.Write(CUShort(texto.Length)) : e.W.Write(Encoding.Unicode.GetBytes(texto))
                          e.BTexto("CTWSQL") : e.BTexto("") : e.W.Write(1)
                      End Sub)
        r.Done(tok, 2, 0, 0)
        Return r.Final(tok)
    End Function

    Public Sub EscribeTipo(t As Tipo)
        W.Write(t.Code)
        Select Case t.Code
            Case &H6A, &H6C : W.Write(CByte(t.Len)) : W.Write(t.Prec) : W.Write(t.Escala)
            Case &HE7, &HEF, &HA7, &HAF : W.Write(CUShort(t.Len)) : W.Write(t.Col)
            Case Else : W.Write(CByte(t.Len))
        End Select
    End Sub

    Public Sub EscribeValor(t As Tipo, v As Object)
        If v Is Nothing OrElse IsDBNull(v) Then
            If t.EsTexto() Then W.Write(UShort.MaxValue) Else W.Write(CByte(0))
            Return
        End If
        Select Case t.Code
            Case &H26
                W.Write(CByte(t.Len))
                Dim n = Convert.ToInt64(v, Motor.Inv)
                Select Case t.Len
                    Case 1 : W.Write(CByte(n))
                    Case 2 : W.Write(CShort(n))
                    Case 4 : W.Write(CInt(n))
                    Case Else : W.Write(n)
                End Select
            Case &H68 : W.Write(CByte(1)) : W.Write(CByte(If(Motor.Booleano(v), 1, 0)))
            Case &H6D : W.Write(CByte(8)) : W.Write(Convert.ToDouble(v, Motor.Inv))
            Case &H6F
                Dim d = Motor.Fecha(v)
                W.Write(CByte(8)) : W.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                W.Write(CInt(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)))
            Case &HE7, &HEF, &HA7, &HAF
                Dim s = Motor.Texto(v)
                Dim b = If(t.Code = &HE7 OrElse t.Code = &HEF, Encoding.Unicode.GetBytes(s), Latin.GetBytes(s))
                Dim n = Math.Min(b.Length, t.Len)
                W.Write(CUShort(n)) : W.Write(b, 0, n)
            Case Else : Throw New NotSupportedException("Tipo de salida no soportado: 0x" & t.Code.ToString("X2"))
        End Select
    End Sub

    ''' <summary>COLMETADATA and ROW tokens for a result set.</summary>
    Public Sub Tabla(nombres As List(Of String), tipos As Tipo(), filas As List(Of Object()))
        W.Write(CByte(&H81)) : W.Write(CUShort(nombres.Count))
        For i = 0 To nombres.Count - 1
            W.Write(0) : W.Write(CUShort(1)) : EscribeTipo(tipos(i)) : BTexto(nombres(i))
        Next
        For Each f In filas
            W.Write(CByte(&HD1))
            For i = 0 To f.Length - 1 : EscribeValor(tipos(i), f(i)) : Next
        Next
    End Sub

    Public Sub ValorRetorno(ordinal As Integer, p As Param, v As Object)
        W.Write(CByte(&HAC)) : W.Write(CUShort(ordinal)) : BTexto(p.Nombre)
        W.Write(CByte(1)) : W.Write(0) : W.Write(CUShort(1))
        EscribeTipo(p.T) : EscribeValor(p.T, v)
    End Sub
End Class

''' <summary>Reads the fields of a client message.</summary>
Public Class Lector
    Public P As Byte(), Pos As Integer
    Public Sub New(b As Byte(), inicio As Integer)
        P = b : Pos = inicio
    End Sub
    Public Function U8() As Byte
        Pos += 1 : Return P(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(P, Pos - 2)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(P, Pos, b, 0, n) : Pos += n
        Return b
    End Function
    Public Function Texto(chars As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(chars * 2))
    End Function

    Public Function LeeTipo() As Tipo
        Dim t As New Tipo(U8(), 0)
        Select Case t.Code
            Case &H26, &H68, &H6D, &H6F : t.Len = U8()
            Case &H6A, &H6C : t.Len = U8() : t.Prec = U8() : t.Escala = U8()
            Case &HE7, &HEF, &HA7, &HAF : t.Len = U16() : t.Col = Bytes(5)
            Case &H63, &H23 : t.Len = BitConverter.ToInt32(Bytes(4), 0) : t.Col = Bytes(5)
            Case Else : Throw New NotSupportedException("Tipo de parámetro no soportado: 0x" & t.Code.ToString("X2"))
        End Select
        Return t
    End Function

    Public Function LeeValor(t As Tipo) As Object
        Dim b As Byte()
        Select Case t.Code
            Case &H26, &H68, &H6D, &H6F, &H6A, &H6C
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                b = Bytes(n)
                Select Case t.Code
                    Case &H26 : Return If(n = 1, CLng(b(0)), If(n = 2, CLng(BitConverter.ToInt16(b, 0)), If(n = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(BitConverter.ToUInt32(b, 4)) * 100000L \ 3)
                    Case Else
                        Dim m(11) As Byte
                        Array.Copy(b, 1, m, 0, Math.Min(12, n - 1))
                        Return CDbl(New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, t.Escala))
                End Select
            Case &H63, &H23
                Dim n = BitConverter.ToInt32(Bytes(4), 0)
                If n < 0 Then Return DBNull.Value
                b = Bytes(n)
            Case Else
                If t.Len = &HFFFF Then ' PLP (nvarchar(max)): total length, then chunks up to a zero one
                    If BitConverter.ToInt64(Bytes(8), 0) = -1 Then Return DBNull.Value
                    Dim ms As New MemoryStream()
                    Do
                        Dim c = BitConverter.ToInt32(Bytes(4), 0)
                        If c = 0 Then Exit Do
                        ms.Write(Bytes(c), 0, c)
                    Loop
                    b = ms.ToArray()
                Else
                    Dim n = U16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = Bytes(n)
                End If
        End Select
        If t.Code = &HE7 OrElse t.Code = &HEF OrElse t.Code = &H63 Then Return Encoding.Unicode.GetString(b)
        Return Encoding.GetEncoding(1252).GetString(b)
    End Function
End Class

''' <summary>One client connection: PRELOGIN, LOGIN7, then SQL batches and RPC requests.</summary>
Public Class Sesion
    ReadOnly C As TcpClient, S As NetworkStream
    Dim Db As String = "erp_cie", Tam As Integer = 4096

    Public Sub New(cliente As TcpClient)
        C = cliente : S = cliente.GetStream()
    End Sub

    Public Sub Atiende()
        Try
            Do
                Dim tipo As Byte
                Dim p = Lee(tipo)
                If p Is Nothing Then Exit Do
                Select Case tipo
                    Case 18 ' PRELOGIN: VERSION, ENCRYPTION = NOT_SUP, INSTOPT, MARS off
                        Envia(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                          15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                    Case 16 : Login(p)
                    Case 1 : Envia(Peticion(p, False))
                    Case 3 : Envia(Peticion(p, True))
                    Case 6 : Dim r As New Respuesta() : r.Done(&HFD, &H20, 0, 0) : Envia(r.Final(&HFD))
                    Case Else : Envia(Respuesta.ErrorTds(50000, "Tipo de paquete no soportado: " & tipo, &HFD))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("Sesión terminada: " & ex.ToString())
        Finally
            C.Close()
        End Try
    End Sub

    ''' <summary>Reads one message (packets up to the one with EOM); the reset-connection flag is ignored.</summary>
    Function Lee(ByRef tipo As Byte) As Byte()
        Dim ms As New MemoryStream()
        Do
            Dim h = Exacto(8)
            If h Is Nothing Then Return Nothing
            tipo = h(0)
            Dim n = h(2) * 256 + h(3) - 8
            Dim b = Exacto(n)
            If b Is Nothing Then Return Nothing
            ms.Write(b, 0, n)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Function Exacto(n As Integer) As Byte()
        Dim b(n - 1) As Byte, i = 0
        While i < n
            Dim k = S.Read(b, i, n - i)
            If k <= 0 Then Return Nothing
            i += k
        End While
        Return b
    End Function

    Sub Envia(datos As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(Tam - 8, datos.Length - pos), l = n + 8
            Dim ultimo = pos + n >= datos.Length
            S.Write(New Byte() {4, CByte(If(ultimo, 1, 0)), CByte(l >> 8), CByte(l And 255), 0, 0, CByte(id And 255), 0}, 0, 8)
            S.Write(datos, pos, n)
            pos += n : id += 1
        Loop While pos < datos.Length
        S.Flush()
    End Sub

    ''' <summary>
    ''' No user name or password is read or checked here, unlike SQL Server, which authenticates the
    ''' login before accepting it.
    ''' </summary>
    Sub Login(p As Byte())
        Dim pedido = BitConverter.ToInt32(p, 8)
        Dim ib = BitConverter.ToUInt16(p, 68), cch = BitConverter.ToUInt16(p, 70)
        ' When the login names no database, erp_cie is used, whereas SQL Server falls back to the
        ' login's default database.
        Dim nombre = If(cch > 0, Encoding.Unicode.GetString(p, ib, cch * 2), "erp_cie")
        Dim real = Motor.Nombre(nombre)
        If real Is Nothing Then
            Envia(Respuesta.ErrorTds(4060, "Cannot open database """ & nombre & """ requested by the login. The login failed.", &HFD))
            Return
        End If
        Db = real
        Dim paquete = If(pedido >= 512 AndAlso pedido <= 32767, pedido, 4096)
        Dim r As New Respuesta()
        r.EnvChange(1, nombre, "master")
        r.Token(&HE3, Sub(e)
                          e.W.Write(CByte(7)) : e.W.Write(CByte(5)) : e.W.Write(Tipo.Colacion) : e.W.Write(CByte(0))
                      End Sub)
        r.Token(&HAD, Sub(e)
                          e.W.Write(CByte(1)) : e.W.Write(New Byte() {&H74, 0, 0, 4})
                          e.BTexto("Microsoft SQL Server") : e.W.Write(New Byte() {15, 0, 7, &HD0})
                      End Sub)
        r.EnvChange(4, paquete.ToString(), "4096")
        r.Done(&HFD, 0, 0, 0)
        Envia(r.Final(&HFD))
        Tam = paquete
    End Sub

    ''' <summary>A SQL batch or an RPC (a procedure by name, or sp_executesql).</summary>
    Function Peticion(p As Byte(), rpc As Boolean) As Byte()
        Dim tok As Byte = If(rpc, &HFE, &HFD)
        Try
            Dim l As New Lector(p, BitConverter.ToInt32(p, 0)) ' skips ALL_HEADERS
            Dim r As New Respuesta()
            Dim vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            If Not rpc Then
                ' One lock is shared by every session, so batches and procedures from different
                ' connections run one at a time, unlike SQL Server, which runs sessions
                ' concurrently.
                SyncLock Motor.Cerrojo
                    Motor.Lote(r, Db, l.Texto((p.Length - l.Pos) \ 2), vars, &HFD)
                End SyncLock
                Return r.Final(&HFD)
            End If
            Dim nl = l.U16(), nombre As String
            If nl = &HFFFF Then
                Dim id = l.U16()
                nombre = If(id = 10, "sp_executesql", "procid " & id)
            Else
                nombre = l.Texto(nl)
            End If
            l.U16() ' option flags
            Dim ps As New List(Of Param)
            ' Only the first RPC of a request is read; SQL Server also runs the further RPCs that
            ' follow a 0x80 or 0xFF separator in the same message.
            While l.Pos < p.Length AndAlso p(l.Pos) <> &H80 AndAlso p(l.Pos) <> &HFF
                Dim q As New Param With {.Nombre = l.Texto(l.U8())}
                q.Salida = (l.U8() And 1) <> 0
                q.T = l.LeeTipo() : q.Valor = l.LeeValor(q.T)
                ps.Add(q)
            End While
            SyncLock Motor.Cerrojo
                If nombre.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                    ' The second sp_executesql argument, the parameter declaration list, is
                    ' skipped, so the declared parameter types are never applied as SQL Server
                    ' would apply them.
                    For Each q In ps.Skip(2) : vars(q.Nombre) = q.Valor : Next
                    Motor.Lote(r, Db, CStr(ps(0).Valor), vars, &HFF)
                Else
                    For Each q In ps : vars(q.Nombre) = q.Valor : Next
                    Motor.Procedimiento(r, Db, nombre, vars)
                End If
            End SyncLock
            ' The return status is always 0, unlike SQL Server, which sends the value given by the
            ' procedure's RETURN statement.
            r.W.Write(CByte(&H79)) : r.W.Write(0) ' RETURNSTATUS 0
            For i = 0 To ps.Count - 1
                If ps(i).Salida Then r.ValorRetorno(i, ps(i), If(vars.ContainsKey(ps(i).Nombre), vars(ps(i).Nombre), DBNull.Value))
            Next
            r.Done(&HFE, 0, 0, 0)
            Return r.Final(&HFE)
        Catch ex As Exception
            Dim m = ex.Message.Replace(vbCrLf, vbLf).Replace("SQLite error" & vbLf, "").Trim()
            Console.Error.WriteLine("Error: " & m)
            ' Only missing tables and missing columns get SQL Server's numbers 208 and 207; every
            ' other failure is reported as 50000, where SQL Server would give the error's own
            ' number.
            Return Respuesta.ErrorTds(If(m.Contains("no such table"), 208, If(m.Contains("no such column"), 207, 50000)), m, tok)
        End Try
    End Function
End Class
