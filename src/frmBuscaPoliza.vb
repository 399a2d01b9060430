''' <summary>
''' Looks up a póliza by the ejercicio, periodo, tipo and folio typed in (each read with Val) and
''' shows its date, concepto and movements. The fields are cleared first, so a nonzero result code
''' leaves them empty while ErrMsg reports the code.
''' </summary>
Public Class frmBuscaPoliza

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Dim Poliza As PolizaContable = Nothing
        txtFecha.Text = ""
        txtConcepto.Text = ""
        dgvMovimientos.Rows.Clear()
        lResult = BuscaPoliza(Val(txtEjercicio.Text), Val(txtPeriodo.Text), Val(txtTipo.Text), Val(txtFolio.Text), Poliza)
        If lResult <> 0 Then
            ErrMsg("No se encontró la póliza, código: " & lResult, "Busca Póliza")
            Exit Sub
        End If
        txtFecha.Text = Poliza.Fecha.ToShortDateString()
        txtConcepto.Text = Poliza.Concepto
        For Each Movimiento As MovimientoPoliza In Poliza.Movimientos
            dgvMovimientos.Rows.Add(Movimiento.Cuenta, Movimiento.Concepto, Movimiento.Cargo, Movimiento.Abono)
        Next
    End Sub

End Class
