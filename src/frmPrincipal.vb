''' <summary>
''' Opens and closes a company through AbreEmpresa and CierraEmpresa and keeps each result in the
''' shared lResult. Loading the form prefills the company name box. The open button passes that text
''' and reports any nonzero code as an error, or confirms success on zero. Closing the form calls
''' CierraEmpresa and stores its result without checking it. Two buttons show frmBuscaPoliza and
''' frmCreaPoliza.
''' </summary>
Public Class frmPrincipal

    Private Sub btnAbreEmpresa_Click(sender As System.Object, e As System.EventArgs) Handles btnAbreEmpresa.Click
        lResult = AbreEmpresa(txtEmpresa.Text)
        If lResult <> 0 Then
            ErrMsg("No se pudo abrir la empresa " & txtEmpresa.Text & ", código: " & lResult, "Abrir Empresa")
        Else
            Msg("Empresa " & txtEmpresa.Text & " abierta", "Abrir Empresa")
        End If
    End Sub

    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtEmpresa.Text = "ct2017_COMERCIAL_EMPRESARIAL"
    End Sub

    Private Sub frmPrincipal_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        lResult = CierraEmpresa()
    End Sub

    Private Sub btnBuscaPoliza_Click(sender As Object, e As EventArgs) Handles btnBuscaPoliza.Click
        Call frmBuscaPoliza.Show()
    End Sub

    Private Sub btnCreaPoliza_Click(sender As Object, e As EventArgs) Handles btnCreaPoliza.Click
        Call frmCreaPoliza.Show()
    End Sub

End Class
