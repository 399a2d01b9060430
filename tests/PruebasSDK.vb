''' <summary>frmPrincipal, the SDK window, against the ledger SDK stand-in.</summary>
Public Class PruebasSDK
    Implements IDisposable

    Private ReadOnly Principal As frmPrincipal

    ''' <summary>
    ''' OK answers each message box; the empresa is opened here, so each test starts with lResult
    ''' from that opening.
    ''' </summary>
    Public Sub New()
        Responde(DialogResult.OK)
        Principal = Formas().frmPrincipal
        Principal.Show()
        Espera()
        Principal.btnAbreEmpresa.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' One test closes Principal itself, so it is only closed here when still open.
        If Not Principal.IsDisposed Then Principal.Close()
    End Sub

    ''' <summary>
    ''' Fills the default frmCreaPoliza with a balanced póliza dated 15 January 2020: 150.5 charged
    ''' to one account and credited to another; the result is the lResult left by Crear.
    ''' </summary>
    Private Function Crea(Tipo As Integer, Folio As Integer) As Integer
        Principal.btnCreaPoliza.PerformClick()
        With Formas().frmCreaPoliza
            .dtpFecha.Value = #1/15/2020#
            .txtTipo.Text = Tipo
            .txtFolio.Text = Folio
            .txtConcepto.Text = "Prueba " & Folio
            .dgvMovimientos.Rows.Clear()
            .dgvMovimientos.Rows.Add("11010001000", "Caja", 150.5, 0)
            .dgvMovimientos.Rows.Add("40100000000", "Ventas", 0, 150.5)
            .btnCrear.PerformClick()
        End With
        Return lResult
    End Function

    ''' <summary>
    ''' Ejercicio 2020 and periodo 1 match the date Crea uses, so pólizas made by Crea can be found
    ''' here.
    ''' </summary>
    Private Function Busca(Tipo As Integer, Folio As Integer) As frmBuscaPoliza
        Principal.btnBuscaPoliza.PerformClick()
        With Formas().frmBuscaPoliza
            .txtEjercicio.Text = "2020"
            .txtPeriodo.Text = "1"
            .txtTipo.Text = Tipo
            .txtFolio.Text = Folio
            .btnBuscar.PerformClick()
        End With
        Return Formas().frmBuscaPoliza
    End Function

    <Fact>
    Public Sub Abre_La_Empresa_Y_Rechaza_Un_Nombre_Inventado()
        ' Opening the empresa in the constructor left 0; an invented name or an empty name must
        ' give a nonzero code that is shown in the message.
        Assert.Equal(0, lResult)
        Principal.txtEmpresa.Text = "ct_NO_EXISTE"
        Principal.btnAbreEmpresa.PerformClick()
        Assert.NotEqual(0, lResult)
        Assert.Contains("código: " & lResult, Mensajes.Last())
        Principal.txtEmpresa.Text = ""
        Principal.btnAbreEmpresa.PerformClick()
        Assert.NotEqual(0, lResult)
    End Sub

    <Fact>
    Public Sub Crea_Polizas_Y_Las_Encuentra()
        Assert.Equal(0, Crea(2, 10))
        Assert.Equal(0, Crea(2, 11))
        For Each Folio As Integer In {10, 11}
            Dim Buscar As frmBuscaPoliza = Busca(2, Folio)
            Assert.Equal(0, lResult)
            Assert.Equal("Prueba " & Folio, Buscar.txtConcepto.Text)
            Assert.Equal(#1/15/2020#.ToShortDateString(), Buscar.txtFecha.Text)
            Assert.Equal(2, Buscar.dgvMovimientos.Rows.Count)
            ' Movements come back in the order they were added, so row 1 is the credit to
            ' 40100000000.
            Assert.Equal("40100000000", Buscar.dgvMovimientos.Rows(1).Cells(0).Value)
            ' Cell 3 is the credit column, matching the order of the values given to Rows.Add in
            ' Crea.
            Assert.Equal(150.5, Buscar.dgvMovimientos.Rows(1).Cells(3).Value)
        Next
    End Sub

    <Fact>
    Public Sub Reporta_Una_Poliza_Que_No_Existe()
        Dim Buscar As frmBuscaPoliza = Busca(3, 999)
        Assert.Equal(SDKContabilidad.POLIZA_NO_EXISTE, lResult)
        Assert.Contains("código: " & lResult, Mensajes.Last())
        Assert.Equal(0, Buscar.dgvMovimientos.Rows.Count)
    End Sub

    <Fact>
    Public Sub Rechaza_Un_Folio_Ocupado()
        Assert.Equal(0, Crea(1, 20))
        ' Creating the same type and folio a second time is refused with FOLIO_OCUPADO.
        Assert.Equal(SDKContabilidad.FOLIO_OCUPADO, Crea(1, 20))
        Assert.Contains("código: " & lResult, Mensajes.Last())
    End Sub

    <Fact>
    Public Sub Cerrar_La_Ventana_Cierra_La_Empresa()
        Assert.Equal(0, Crea(1, 30))
        Principal.Close()
        ' The creation form outlives Principal; a new folio, 31, is used so the failure comes from
        ' the closed empresa rather than from an occupied folio.
        Formas().frmCreaPoliza.txtFolio.Text = "31"
        Formas().frmCreaPoliza.btnCrear.PerformClick()
        Assert.Equal(SDKContabilidad.EMPRESA_NO_ABIERTA, lResult)
    End Sub
End Class
