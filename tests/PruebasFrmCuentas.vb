Imports DevExpress.XtraGrid

''' <summary>FrmCuentas as the Cuentas Contables button opens it, against the SQL Server stand-in.</summary>
Public Class PruebasFrmCuentas

    ''' <summary>Opens FrmCuentas with the button of FrmMain and runs Accion while the dialog is open.</summary>
    Private Sub EnCuentas(Accion As Action(Of FrmCuentas))
        ' Inicia answers every message box with Yes, so any prompt the program raises on start-up
        ' is accepted; its window is taken here as FrmMain to reach CmdCuentas.
        Dim Ventana As FrmMain = Inicia()
        Dim Falla As Exception = Nothing
        ' The dialog is run from inside a timer tick because the button's click does not return
        ' while FrmCuentas is open; the tick fires from the message loop that keeps running during
        ' that click.
        Dim Reloj As New Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   ' Stopping first makes the tick run once: Espera pumps messages
                                   ' for roughly 100 ms (10 rounds of 10 ms), longer than the 50
                                   ' ms interval, so a running timer would re-enter this handler.
                                   Reloj.Stop()
                                   Try
                                       Espera()
                                       Accion(Formas().FrmCuentas)
                                   Catch ex As Exception
                                       ' An exception thrown inside the tick would surface in the
                                       ' message loop rather than in the test, so it is kept and
                                       ' rethrown once the click has returned.
                                       Falla = ex
                                   End Try
                                   ' The dialog is closed whether Accion passed or failed;
                                   ' otherwise the click never returns and the test hangs.
                                   Formas().FrmCuentas.Close()
                               End Sub
        Reloj.Start()
        Ventana.CmdCuentas.PerformClick()
        ' Dropping the default instance makes the next test open a new FrmCuentas instead of
        ' reusing this one with its leftover state.
        Formas().FrmCuentas = Nothing
        Cierra(Ventana)
        ' Rethrowing through ExceptionDispatchInfo keeps the stack trace of the failed assertion
        ' rather than this line.
        If Falla IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Falla).Throw()
    End Sub

    ''' <summary>
    ''' The GridControl's cells are reached through the DataGridView it hosts; First throws if it
    ''' hosts none.
    ''' </summary>
    Private Function Celdas(Control As GridControl) As DataGridView
        Return Control.Controls.OfType(Of DataGridView)().First()
    End Function

    ''' <summary>Types Valor in the account cell of a row, as a user does, and leaves the row.</summary>
    Private Sub Captura(Control As GridControl, Fila As Integer, Valor As String)
        ' Focus comes first so the current-cell change and the edit take place as they would for a
        ' user.
        Dim Grid As DataGridView = Celdas(Control)
        Grid.Focus()
        Grid.CurrentCell = Grid.Rows(Fila).Cells("Cuenta Contable")
        ' BeginEdit(True) selects the cell's text, so the typed value replaces whatever the cell
        ' held.
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Valor
        Grid.EndEdit()
        ' Leaving the row is what commits the typed account: Fila 1 moves to row 0, and Fila 0
        ' moves to row 1.
        Grid.CurrentCell = Grid.Rows(If(Fila = 0, 1, 0)).Cells("Cuenta Contable")
        Espera()
    End Sub

    Private Sub Borra(Control As GridControl, Fila As Integer)
        Dim Grid As DataGridView = Celdas(Control)
        Grid.CurrentCell = Grid.Rows(Fila).Cells("Cuenta Contable")
        Responde(DialogResult.Yes)
        ' OnDoubleClick is protected, so it is reached through reflection on Control and called on
        ' the DataGridView; the Yes set just above accepts any confirmation the deletion asks for.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {EventArgs.Empty})
        Espera()
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns Nothing when no row has the folio, which is how the tests detect a
    ''' deleted or never-saved account.
    ''' </summary>
    Private Function Cuenta(Folio As Object) As Object
        Return Consulta_SQL("SELECT Numero_cuenta FROM CTW.dbo.cuentas_Ctw WHERE Folio = @p0", Folio)
    End Function

    <Fact>
    Public Sub Al_Abrir_Llena_Las_Tres_Listas()
        EnCuentas(Sub(Cuentas)
                      Assert.Equal(2, CType(Cuentas.CmbCentros.Properties.DataSource, DataTable).Rows.Count)
                      Assert.Equal("Centro Mazatlan", CType(Cuentas.CmbCentros.Properties.DataSource, DataTable).Rows(1)("Nombre Centro"))
                      Assert.Equal(3, CType(Cuentas.CmbCuentas.Properties.DataSource, DataTable).Rows.Count)
                      Assert.Equal(2, CType(Cuentas.CmbCuentas_Personal.Properties.DataSource, DataTable).Rows.Count)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Sucursal_Guarda_Rechaza_Y_Borra_La_Cuenta()
        EnCuentas(Sub(Cuentas)
                      ' Picking a centro and an account type is what fills GridView1 with the rows
                      ' the test edits.
                      Cuentas.CmbCentros.EditValue = "CUL"
                      Cuentas.CmbCuentas.EditValue = 3
                      Dim Vista = Cuentas.GridView1
                      Assert.Equal(3, Vista.RowCount)
                      ' Eleven digits is an accepted length, so leaving the row saves the account
                      ' and gives the row a Folio above zero.
                      Captura(Cuentas.iCuentas, 1, "11030010002")
                      Dim Folio As Integer = Vista.GetRowCellValue(1, "Folio")
                      Assert.True(Folio > 0)
                      Assert.Equal("11030010002", Cuenta(Folio))
                      Borra(Cuentas.iCuentas, 1)
                      Assert.Null(Cuenta(Folio))
                      ' After deletion the row remains in the grid, but its Folio returns to 0.
                      Assert.Equal(0, Vista.GetRowCellValue(1, "Folio"))
                      ' "1103" has 4 characters, neither 11 nor 14, so it is rejected with the
                      ' format message and no folio is assigned.
                      Captura(Cuentas.iCuentas, 0, "1103")
                      Assert.Equal("Revise el Formato de la Cuenta, esta debe ser a 11/14 caracteres Numéricos!", Celdas(Cuentas.iCuentas).Rows(0).Cells("Cuenta Contable").ErrorText)
                      Assert.Equal(0, Vista.GetRowCellValue(0, "Folio"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub La_Cuenta_Debe_Ser_Numerica_De_11_O_14()
        EnCuentas(Sub(Cuentas)
                      Cuentas.CmbCentros.EditValue = "MZT"
                      Cuentas.CmbCuentas.EditValue = 1
                      ' Each pair is the text typed and the error expected: 9 digits fails on
                      ' length; empty text and an 11-character text holding a letter fail with the
                      ' empty-account message; 11 and 14 digits pass.
                      For Each Caso In {({"110100100", "Revise el Formato de la Cuenta, esta debe ser a 11/14 caracteres Numéricos!"}),
                                        ({"", "Ingrese la Cuenta Contable!"}), ({"11O10010001", "Ingrese la Cuenta Contable!"}),
                                        ({"11010010009", ""}), ({"11010010009999", ""})}
                          Captura(Cuentas.iCuentas, 0, Caso(0))
                          Assert.Equal(Caso(1), Celdas(Cuentas.iCuentas).Rows(0).Cells("Cuenta Contable").ErrorText)
                          ' A case with no error must have stored exactly the typed text; a
                          ' rejected case leaves a folio that Cuenta finds no account for.
                          Assert.Equal(If(Caso(1) = "", Caso(0), Nothing), Cuenta(Cuentas.GridView1.GetRowCellValue(0, "Folio")))
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub Personal_Guarda_Y_Borra_La_Cuenta()
        EnCuentas(Sub(Cuentas)
                      ' The personal list is filtered by this value alone, with no centro, and
                      ' gives 4 rows in GridView2.
                      Cuentas.CmbCuentas_Personal.EditValue = 11
                      Dim Vista = Cuentas.GridView2
                      Assert.Equal(4, Vista.RowCount)
                      Captura(Cuentas.iCuentas_Personal, 2, "11060010000103")
                      Dim Folio As Integer = Vista.GetRowCellValue(2, "Folio")
                      Assert.Equal("11060010000103", Cuenta(Folio))
                      Borra(Cuentas.iCuentas_Personal, 2)
                      Assert.Null(Cuenta(Folio))
                      ' Non-numeric text gets the same message as empty text, and row 3 keeps
                      ' Folio 0.
                      Captura(Cuentas.iCuentas_Personal, 3, "abc")
                      Assert.Equal("Ingrese la Cuenta Contable!", Celdas(Cuentas.iCuentas_Personal).Rows(3).Cells("Cuenta Contable").ErrorText)
                      Assert.Equal(0, Vista.GetRowCellValue(3, "Folio"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Imprimir_Muestra_La_Vista_Previa()
        EnCuentas(Sub(Cuentas)
                      Cuentas.CmbCentros.EditValue = "CUL"
                      Cuentas.CmbCuentas.EditValue = 1
                      ' The preview is expected to be the one form opened by the click, appended
                      ' after the forms counted here, so it is found at index Antes.
                      Dim Antes As Integer = Application.OpenForms.Count
                      Cuentas.CmdImprimir.PerformClick()
                      Espera()
                      Assert.Equal(Antes + 1, Application.OpenForms.Count)
                      Application.OpenForms(Antes).Close()
                  End Sub)
    End Sub
End Class
