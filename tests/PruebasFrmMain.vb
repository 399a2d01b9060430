''' <summary>FrmMain as the program starts it, against the SQL Server and ledger stand-ins.</summary>
Public Class PruebasFrmMain
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test starts from a freshly
    ''' started and shown FrmMain.
    ''' </summary>
    Private ReadOnly Ventana As FrmMain = Inicia()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The closing test disposes the window itself, so it is closed here only when still open.
        If Not Ventana.IsDisposed Then Cierra(Ventana)
    End Sub

    Private Sub Consulta(Empresa As Integer)
        Ventana.CmbEmpresas.EditValue = Empresa
        Ventana.CmdConsultar.PerformClick()
        Espera()
    End Sub

    Private Function Valor(Fila As Integer, Campo As String) As Object
        Return Ventana.GridView1.GetRowCellValue(Fila, Campo)
    End Function

    Private Function Fila(Poliza As Integer) As Integer
        ' Finds the grid row holding a póliza number; First throws if the póliza is not in the
        ' current query.
        Return Enumerable.Range(0, Ventana.GridView1.RowCount).First(Function(i) Valor(i, "poliza") = Poliza)
    End Function

    ''' <summary>The pólizas that Contabilizar takes: Posteable, with no ledger folio yet.</summary>
    Private Function Pendientes() As List(Of Integer)
        ' A póliza counts as pending when Posteable is set and Consecutivo is either DBNull or 0,
        ' since the grid can show both for one not yet posted.
        Return Enumerable.Range(0, Ventana.GridView1.RowCount).Where(Function(i) Valor(i, "Posteable") AndAlso (IsDBNull(Valor(i, "Consecutivo")) OrElse Valor(i, "Consecutivo") = 0)).Select(Function(i) CInt(Valor(i, "poliza"))).ToList()
    End Function

    Private Sub Contabiliza()
        ' Yes accepts the confirmation before posting; the result messages are kept in Mensajes
        ' for the assertions.
        Responde(DialogResult.Yes)
        Ventana.CmdAplicar.PerformClick()
        Espera()
    End Sub

    <Fact>
    Public Sub Inicia_Con_Las_Empresas_Las_Fechas_Y_Las_Conexiones()
        Assert.Equal(New String() {"2017 Distribuidora Ejemplo", "PELRATRA", "ZalrizaCuliacan"},
                     CType(Ventana.CmbEmpresas.Properties.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("Empresa")).ToArray())
        ' The default range runs from three days before today up to today.
        Assert.Equal(Date.Today.AddDays(-3), Ventana.DtpFecha1.DateTime.Date)
        Assert.Equal(Date.Today, Ventana.DtpFecha2.DateTime.Date)
        Assert.Equal(ConnectionState.Open, CnnSQL.State)
        Assert.Equal(ConnectionState.Open, CnnSQLLocal.State)
        Ventana.CmbEmpresas.EditValue = 2
        Assert.True(Ventana.CmdConsultar.Enabled)
        Ventana.CmdConsultar.PerformClick()
        ' Every póliza of empresa 2 is numbered in the two thousands: for example 2015 \ 1000 = 2.
        Assert.True(Enumerable.Range(0, Ventana.GridView1.RowCount).All(Function(i) Valor(i, "poliza") \ 1000 = 2))
    End Sub

    <Fact>
    Public Sub Consultar_Trae_Las_Polizas_Del_Rango_Y_Sin_Empresa_No_Hace_Nada()
        ' With no empresa chosen, Consultar fills nothing and raises no message box.
        Ventana.CmdConsultar.PerformClick()
        Assert.Equal(0, Ventana.GridView1.RowCount)
        Assert.Empty(Mensajes)
        Ventana.DtpFecha1.DateTime = Date.Today.AddDays(-1)
        Consulta(1)
        ' Moving the start to yesterday narrows empresa 1 to these three pólizas, in this order.
        Assert.Equal(New Integer() {1002, 1003, 1004}, Enumerable.Range(0, Ventana.GridView1.RowCount).Select(Function(i) CInt(Valor(i, "poliza"))).ToArray())
        Assert.False(Ventana.GridView1.Columns("sucursal").Visible)
        Assert.False(Ventana.GridView1.Columns("definicion").Visible)
        Assert.True(Ventana.GridView1.Columns("concepto").Visible)
    End Sub

    <Fact>
    Public Sub Enfocar_Una_Poliza_Muestra_Sus_Renglones_Y_Sus_Sumas()
        Consulta(1)
        ' Focusing a row is what loads its movements into GridView2.
        Ventana.GridView1.FocusedRowHandle = Fila(1002)
        Dim Detalle As DevExpress.XtraGrid.Views.Grid.GridView = Ventana.GridView2
        Assert.True(Detalle.RowCount > 1)
        Dim Cargos As Double = 0
        For i As Integer = 0 To Detalle.RowCount - 1
            Assert.Equal(1002, Detalle.GetRowCellValue(i, "poliza"))
            ' The movements must come sorted by date, each one no earlier than the row before it.
            If i > 0 Then Assert.True(Detalle.GetRowCellValue(i, "fecha") >= Detalle.GetRowCellValue(i - 1, "fecha"))
            Cargos += Detalle.GetRowCellValue(i, "Cargos")
        Next
        Dim Celdas As DataGridView = Ventana.iDetalles.Controls.OfType(Of DataGridView)().First()
        ' The detail grid shows amounts with two decimals, in the N2 format.
        Assert.Equal(CDbl(Detalle.GetRowCellValue(0, "Cargos")).ToString("N2"), Celdas.Rows(0).Cells("Cargos").FormattedValue)
        ' The label named Cargos shows the sum of all the movements' Cargos as currency with two
        ' decimals.
        Assert.Equal(String.Format("{0:c2}", Cargos), Ventana.iDetalles.Controls.Find("Cargos", True).OfType(Of Label)().First().Text)
    End Sub

    <Fact>
    Public Sub Regenerar_Pone_El_Nuevo_Numero_De_Las_Descuadradas()
        Consulta(3)
        Dim Descuadradas = Enumerable.Range(0, Ventana.GridView1.RowCount).Where(Function(i) Valor(i, "Poliza Descuadrada") = True).ToList()
        ' The old numbers are read before regenerating, because the same grid rows are rewritten
        ' with new ones.
        Dim Antes = Descuadradas.Select(Function(i) CInt(Valor(i, "poliza"))).ToList()
        Assert.NotEmpty(Descuadradas)
        Responde(DialogResult.Yes)
        Ventana.CmdRegenerar.PerformClick()
        Assert.Contains("Regeneradas Correctamente", Mensajes.Last())
        For Each i As Integer In Descuadradas
            Dim Nueva As Integer = Valor(i, "poliza")
            Assert.DoesNotContain(Nueva, Antes)
            ' A regenerated póliza must balance: its Cargos minus its Abonos comes to zero.
            Assert.Equal(0, Consulta_SQL("SELECT SUM(Cargos) - SUM(Abonos) FROM CTW.dbo.Polizas_Detalle WHERE Poliza = @p0", Nueva))
        Next
    End Sub

    <Fact>
    Public Sub Exportar_E_Imprimir_Muestran_Las_Vistas_Previas()
        Consulta(2)
        Dim Antes As Integer = Application.OpenForms.Count
        Ventana.CmdExportar.PerformClick()
        Ventana.CmdImprimir.PerformClick()
        Espera()
        Assert.Equal(Antes + 2, Application.OpenForms.Count)
        ' Closing the later form first keeps index Antes pointing at the earlier one.
        Application.OpenForms(Antes + 1).Close()
        Application.OpenForms(Antes).Close()
    End Sub

    <Fact>
    Public Sub Solo_Posteable_Se_Puede_Editar()
        Consulta(2)
        Dim Celdas As DataGridView = Ventana.iPolizas.Controls.OfType(Of DataGridView)().First()
        Celdas.CurrentCell = Celdas.Rows(0).Cells("concepto")
        ' BeginEdit returns False on a read-only cell, so only the Posteable column accepts an
        ' edit.
        Assert.False(Celdas.BeginEdit(False))
        Celdas.CurrentCell = Celdas.Rows(0).Cells("Posteable")
        Assert.True(Celdas.BeginEdit(False))
        Celdas.CancelEdit()
    End Sub

    <Fact>
    Public Sub Cerrar_Pregunta_Y_Con_No_Sigue_Trabajando()
        ' No answers the exit question, so the window must stay open with its connection still
        ' usable.
        Responde(DialogResult.No)
        Ventana.Close()
        Assert.Contains("Desea Salir", Mensajes.Single())
        Assert.False(Ventana.IsDisposed)
        Assert.Equal(ConnectionState.Open, CnnSQL.State)
        Consulta(1)
        Assert.True(Ventana.GridView1.RowCount > 0)
        ' Cierra answers Yes, after which the window is disposed and CnnSQL is closed.
        Cierra(Ventana)
        Assert.True(Ventana.IsDisposed)
        Assert.Equal(ConnectionState.Closed, CnnSQL.State)
    End Sub

    <Fact>
    Public Sub Contabilizar_Postea_Con_El_Siguiente_Folio_Una_Sola_Vez()
        Consulta(3)
        Dim Polizas As List(Of Integer) = Pendientes()
        ' Out-of-balance pólizas are expected to fail, so their count is the error count in the
        ' final message.
        Dim Descuadradas As Integer = Polizas.Where(Function(p) Valor(Fila(p), "Poliza Descuadrada")).Count()
        Dim Folios As New Dictionary(Of Integer, Integer)
        Dim Ultimo As New Dictionary(Of String, Integer)
        ' The expected folios are worked out in grid order, one counter per month and type: if the
        ' ledger's highest folio for month 2020-01, type 1 is 7, the first such póliza gets 8 and
        ' the next gets 9.
        For Each p As Integer In Polizas.Where(Function(x) Not Valor(Fila(x), "Poliza Descuadrada"))
            Dim Fecha As Date = Valor(Fila(p), "fecha")
            Dim Grupo As String = Fecha.ToString("yyyyMM") & Valor(Fila(p), "tipo")
            ' ISNULL turns an empty month and type into 0, so its first póliza is expected to get
            ' folio 1.
            If Not Ultimo.ContainsKey(Grupo) Then Ultimo(Grupo) = Consulta_SQL("SELECT ISNULL(MAX(Folio), 0) FROM ctCEN_21.dbo.Polizas WHERE Ejercicio = @p0 AND Periodo = @p1 AND Tipo = @p2", Fecha.Year, Fecha.Month, Valor(Fila(p), "tipo"))
            Ultimo(Grupo) += 1
            Folios(p) = Ultimo(Grupo)
        Next
        Assert.NotEmpty(Folios)
        Contabiliza()
        Assert.Contains(If(Descuadradas > 0, "con " & Descuadradas & " Errores", "Correctamente"), Mensajes.Last())
        Dim Total As Long = Consulta_SQL("SELECT COUNT(*) FROM ctCEN_21.dbo.Polizas")
        ' A second run must insert nothing, since every posted póliza now has a Consecutivo.
        Contabiliza()
        Assert.Equal(Total, Consulta_SQL("SELECT COUNT(*) FROM ctCEN_21.dbo.Polizas"))
        Consulta(3)
        For Each p As Integer In Folios.Keys
            Assert.Equal(Folios(p), Valor(Fila(p), "Consecutivo"))
            Assert.True(IsDBNull(Consulta_SQL("SELECT Numero_Exportado FROM CTW.dbo.Polizas WHERE Poliza = @p0", p)))
            Assert.Equal(Valor(Fila(p), "concepto"), Consulta_SQL("SELECT Concepto FROM ctCEN_21.dbo.Polizas WHERE Folio = @p0 AND Tipo = @p1", Folios(p), Valor(Fila(p), "tipo")))
        Next
        ' The newest BitacoraCTi log in the CTi folder, by last write time, is the one written by
        ' this run.
        Dim Bitacora As String = IO.Directory.GetFiles(IO.Path.Combine(Application.StartupPath, "CTi"), "BitacoraCTi*.txt").OrderBy(Function(a) IO.File.GetLastWriteTime(a)).Last()
        Assert.Contains("Poliza:" & Folios.Keys.First(), IO.File.ReadAllText(Bitacora))
    End Sub

    <Fact>
    Public Sub Sin_Proximo_Folio_No_Postea_Y_Cuenta_Como_Error()
        Consulta(3)
        Dim Poliza As Integer = Pendientes().First(Function(p) Not Valor(Fila(p), "Poliza Descuadrada"))
        Dim Total As Long = Consulta_SQL("SELECT COUNT(*) FROM ctCEN_21.dbo.Polizas")
        ' With CnnSQLLocal closed the next folio cannot be looked up, so the póliza is not
        ' inserted and its reason is saved on the póliza.
        CnnSQLLocal.Close()
        Contabiliza()
        Assert.Contains("Errores", Mensajes.Last())
        Assert.Equal(Total, Consulta_SQL("SELECT COUNT(*) FROM ctCEN_21.dbo.Polizas"))
        Assert.Contains("Buscar el Folio", Consulta_SQL("SELECT Mensaje_Posteo2 FROM CTW.dbo.Polizas WHERE Poliza = @p0", Poliza))
    End Sub

    <Fact>
    Public Sub Una_Descuadrada_Solo_Se_Postea_Con_La_Casilla()
        Consulta(2)
        Dim Poliza As Integer = Pendientes().First(Function(p) Valor(Fila(p), "Poliza Descuadrada"))
        ' With the box unchecked, the one out-of-balance póliza is refused: it counts as 1 error,
        ' is marked Error, and keeps Consecutivo 0.
        Ventana.ChkDescuadradas.Checked = False
        Contabiliza()
        Assert.Contains("con 1 Errores", Mensajes.Last())
        Assert.Equal("Error", Consulta_SQL("SELECT Estado_Actual FROM CTW.dbo.Polizas WHERE Poliza = @p0", Poliza))
        Consulta(2)
        Assert.Equal(0, Valor(Fila(Poliza), "Consecutivo"))
        Ventana.ChkDescuadradas.Checked = True
        Contabiliza()
        Assert.Contains("Correctamente", Mensajes.Last())
        Consulta(2)
        Assert.True(Valor(Fila(Poliza), "Consecutivo") > 0)
    End Sub

    <Fact>
    Public Sub Una_Poliza_Que_El_Libro_Rechaza_Cuenta_Como_Error()
        ' The ledger is the SQLite file found in the folder given by CTW_DATOS; the trigger aborts
        ' every insert into Polizas, so every pending póliza fails.
        Dim Libro As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & IO.Path.Combine(Environment.GetEnvironmentVariable("CTW_DATOS"), "ct2017_COMERCIAL_EMPRESARIAL.db"))
        Libro.Open()
        Dim Ejecuta = Sub(Texto As String) Call New Mono.Data.Sqlite.SqliteCommand(Texto, Libro).ExecuteNonQuery()
        Ejecuta("CREATE TRIGGER Rechaza BEFORE INSERT ON Polizas BEGIN SELECT RAISE(ABORT, 'rechazada'); END")
        Try
            Consulta(1)
            Dim Polizas As List(Of Integer) = Pendientes()
            Contabiliza()
            Assert.Contains("con " & Polizas.Count & " Errores", Mensajes.Last())
            ' Each rejected póliza stores a message containing "Código" in Mensaje_Posteo.
            Assert.Contains("Código", Consulta_SQL("SELECT Mensaje_Posteo FROM CTW.dbo.Polizas WHERE Poliza = @p0", Polizas.First(Function(p) Not Valor(Fila(p), "Poliza Descuadrada"))))
        Finally
            ' The trigger is dropped even when an assertion fails, since it lives in the shared
            ' file and tests are not run in parallel.
            Ejecuta("DROP TRIGGER Rechaza")
            Libro.Close()
        End Try
    End Sub
End Class
