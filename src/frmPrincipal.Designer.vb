<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAbreEmpresa = New System.Windows.Forms.Button()
        Me.txtEmpresa = New System.Windows.Forms.TextBox()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.btnBuscaPoliza = New System.Windows.Forms.Button()
        Me.btnCreaPoliza = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnAbreEmpresa
        '
        Me.btnAbreEmpresa.Location = New System.Drawing.Point(317, 16)
        Me.btnAbreEmpresa.Name = "btnAbreEmpresa"
        Me.btnAbreEmpresa.Size = New System.Drawing.Size(92, 30)
        Me.btnAbreEmpresa.TabIndex = 0
        Me.btnAbreEmpresa.Text = "Abrir Empresa"
        Me.btnAbreEmpresa.UseVisualStyleBackColor = True
        '
        'txtEmpresa
        '
        Me.txtEmpresa.Location = New System.Drawing.Point(70, 22)
        Me.txtEmpresa.Name = "txtEmpresa"
        Me.txtEmpresa.Size = New System.Drawing.Size(241, 20)
        Me.txtEmpresa.TabIndex = 1
        '
        'lblEmpresa
        '
        Me.lblEmpresa.AutoSize = True
        Me.lblEmpresa.Location = New System.Drawing.Point(13, 25)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(51, 13)
        Me.lblEmpresa.TabIndex = 2
        Me.lblEmpresa.Text = "Empresa:"
        '
        'btnBuscaPoliza
        '
        Me.btnBuscaPoliza.Location = New System.Drawing.Point(134, 280)
        Me.btnBuscaPoliza.Name = "btnBuscaPoliza"
        Me.btnBuscaPoliza.Size = New System.Drawing.Size(86, 36)
        Me.btnBuscaPoliza.TabIndex = 3
        Me.btnBuscaPoliza.Text = "Busca Póliza"
        Me.btnBuscaPoliza.UseVisualStyleBackColor = True
        '
        'btnCreaPoliza
        '
        Me.btnCreaPoliza.Location = New System.Drawing.Point(350, 280)
        Me.btnCreaPoliza.Name = "btnCreaPoliza"
        Me.btnCreaPoliza.Size = New System.Drawing.Size(89, 36)
        Me.btnCreaPoliza.TabIndex = 4
        Me.btnCreaPoliza.Text = "Crea Póliza"
        Me.btnCreaPoliza.UseVisualStyleBackColor = True
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 395)
        Me.Controls.Add(Me.btnCreaPoliza)
        Me.Controls.Add(Me.btnBuscaPoliza)
        Me.Controls.Add(Me.lblEmpresa)
        Me.Controls.Add(Me.txtEmpresa)
        Me.Controls.Add(Me.btnAbreEmpresa)
        Me.Name = "frmPrincipal"
        Me.Text = "SDK CONTABILIDAD"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAbreEmpresa As System.Windows.Forms.Button
    Friend WithEvents txtEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents lblEmpresa As System.Windows.Forms.Label
    Friend WithEvents btnBuscaPoliza As System.Windows.Forms.Button
    Friend WithEvents btnCreaPoliza As System.Windows.Forms.Button
End Class
