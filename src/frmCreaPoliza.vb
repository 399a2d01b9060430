''' <summary>
''' Builds a póliza from the date picked (time dropped) and the tipo, folio and concepto typed in.
''' It adds one movement per grid row, skipping the new-row placeholder and reading cargo and abono
''' with Val. CreaPoliza's result code then picks the error or the success message.
''' </summary>
Public Class frmCreaPoliza

    Private Sub btnCrear_Click(sender As Object, e As EventArgs) Handles btnCrear.Click
        Dim Poliza As New PolizaContable With {.Fecha = dtpFecha.Value.Date, .Tipo = Val(txtTipo.Text), .Folio = Val(txtFolio.Text), .Concepto = txtConcepto.Text}
        For Each Renglon As DataGridViewRow In dgvMovimientos.Rows
            If Not Renglon.IsNewRow Then
                Poliza.Movimientos.Add(New MovimientoPoliza With {.Cuenta = Renglon.Cells(0).Value, .Concepto = Renglon.Cells(1).Value, .Cargo = Val(Renglon.Cells(2).Value), .Abono = Val(Renglon.Cells(3).Value)})
            End If
        Next
        lResult = CreaPoliza(Poliza)
        If lResult <> 0 Then
            ErrMsg("No se pudo crear la póliza, código: " & lResult, "Crea Póliza")
        Else
            Msg("Póliza " & Poliza.Folio & " creada", "Crea Póliza")
        End If
    End Sub

End Class
