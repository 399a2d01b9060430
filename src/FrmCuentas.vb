' Maintains account numbers in CTW.dbo.cuentas_Ctw: per branch for a chosen distribution center
' and branch-scope account (GridView1), and per person for a chosen personal-scope account
' (GridView2). On load, three lookups are filled from SQL Server. Changing a lookup reloads the
' matching grid. An edited row is checked in ValidateRow, then saved in RowUpdated by deleting its
' record by Folio, inserting a new one and reloading the grid; a double-click deletes the focused
' record after confirmation. Every method shares the connection CnnSQL and the command objects
' Commando and DbCommando, so parameters are cleared after each statement.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns


Public Class FrmCuentas

    ''' <summary>
    ''' Fills CmbCentros with the distribution centers. The data source and bindings are cleared
    ''' first so a repeated call replaces the list instead of mixing with it. GridView1's columns
    ''' are also cleared, so the branch grid is emptied whenever the center list is reloaded.
    ''' </summary>
    Private Sub Trae_Centros()
        Try

            CmbCentros.Properties.DataSource = Nothing
            CmbCentros.DataBindings.Clear()
            CalcMae = Nothing
            GridView1.Columns.Clear()

            QryStr = "SELECT Centro_Distribucion,ERP_GALSAZO.dbo.alltrim(Nombre_Centro) 'Nombre Centro' FROM Centros_Distribucion"
            Dim ADCentros As New SqlClient.SqlDataAdapter(QryStr, CnnSQL)
            Dim DTCentros As New DataSet
            ADCentros.Fill(DTCentros)
            With CmbCentros
                ' The lookup's value is Centro_Distribucion, which Llena_Grid sends as @cCentro.
                ' AutoSearchColumnIndex 1 makes typing search the trimmed 'Nombre Centro' column,
                ' the second column of the query.
                .Properties.DataSource = DTCentros.Tables(0)
                .Properties.DisplayMember = "Nombre Centro"
                .Properties.ValueMember = "Centro_Distribucion"
                .Properties.AutoSearchColumnIndex = 1
                .Properties.PopulateColumns()
            End With
            ADCentros.Dispose()

        Catch ex As Exception
            ' Logs the error, closes any wait form left open and shows the message. If the shared
            ' connection is no longer open, it is closed and reinitialised so the next query has a
            ' usable connection. Every catch block here follows this pattern, except the
            ' double-click handlers.
            WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try


    End Sub

    Private Sub Trae_Cuentas()
        Try

            CmbCuentas.Properties.DataSource = Nothing
            CmbCuentas.DataBindings.Clear()

            QryStr = "SELECT objeto_Contable 'Folio',ERP_GALSAZO.dbo.alltrim(Nombre_Cuenta) 'Nombre Cuenta' FROM CTW.dbo.cuentas_Contables WHERE Alcance_Cuenta = 'Sucursal'"
            Dim ADCuentas As New SqlClient.SqlDataAdapter(QryStr, CnnSQL)
            Dim DTCuentas As New DataSet
            ADCuentas.Fill(DTCuentas)
            With CmbCuentas
                .Properties.DataSource = DTCuentas.Tables(0)
                .Properties.DisplayMember = "Nombre Cuenta"
                .Properties.ValueMember = "Folio"
                .Properties.AutoSearchColumnIndex = 1
                .Properties.PopulateColumns()
            End With
            ADCuentas.Dispose()

        Catch ex As Exception
            WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub

    Private Sub Trae_Cuentas_Personales()
        Try

            CmbCuentas_Personal.Properties.DataSource = Nothing
            CmbCuentas_Personal.DataBindings.Clear()

            QryStr = "SELECT objeto_Contable 'Folio',ERP_GALSAZO.dbo.alltrim(Nombre_Cuenta) 'Nombre Cuenta' FROM CTW.dbo.cuentas_Contables WHERE Alcance_Cuenta = 'Personal'"
            Dim ADCuentas As New SqlClient.SqlDataAdapter(QryStr, CnnSQL)
            Dim DTCuentas As New DataSet
            ADCuentas.Fill(DTCuentas)
            With CmbCuentas_Personal
                .Properties.DataSource = DTCuentas.Tables(0)
                .Properties.DisplayMember = "Nombre Cuenta"
                .Properties.ValueMember = "Folio"
                .Properties.AutoSearchColumnIndex = 1
                .Properties.PopulateColumns()
            End With
            ADCuentas.Dispose()

        Catch ex As Exception
            WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads one row per branch of the selected center, showing that branch's account number for
    ''' the selected account object. It does nothing until both lookups hold a value, so the grid
    ''' keeps its previous content in the meantime.
    ''' </summary>
    Private Sub Llena_Grid()

        If CmbCuentas.EditValue <> Nothing And CmbCentros.EditValue <> Nothing Then

            Dim Adaptador As New SqlClient.SqlDataAdapter
            Dim data As New DataTable

            Try

                ' DoEvents lets the wait form paint before the query blocks the UI thread.
                SplashScreenManager.ShowForm(GetType(WaitForm))
                Application.DoEvents()

                iCuentas.DataSource = Nothing
                ' Columns are cleared so that the new DataTable regenerates them from the query's
                ' column names, which the lines after the fill look up by name.
                GridView1.Columns.Clear()

                Commando = New SqlClient.SqlCommand
                With Commando
                    .Connection = CnnSQL
                    ' A timeout of 0 lets the query run without a time limit.
                    .CommandTimeout = 0
                    .CommandType = CommandType.Text
                    ' The LEFT JOIN keeps every branch of the center even when it has no account
                    ' for @nObjeto. For example, a center with 3 branches where only one has an
                    ' account yields 3 rows; the other two get Folio 0 and an empty 'Cuenta
                    ' Contable'.
                    .CommandText = "SELECT s.sucursal, s.centro_distribucion, " _
                                     & "ISNULL(w.folio,0) as Folio, " _
                                     & "s.nombre_sucursal 'Nombre Sucursal', ERP_GALSAZO.dbo.alltrim(ISNULL(W.Numero_Cuenta,'')) 'Cuenta Contable' " _
                                     & "FROM  ERP_GALSAZO.dbo.Sucursales s " _
                                     & "LEFT JOIN CTW.dbo.cuentas_Ctw w ON w.sucursal = s.sucursal " _
                                     & "							AND w.objeto_contable = @nObjeto  " _
                                     & "LEFT " _
                                     & "JOIN  " _
                                     & "CTW.dbo.cuentas_contables c ON c.objeto_contable = w.objeto_contable " _
                                     & "WHERE s.centro_distribucion = @cCentro " _
                                     & "ORDER BY s.nombre_sucursal"
                    .Parameters.AddWithValue("@nObjeto", CmbCuentas.EditValue)
                    .Parameters.AddWithValue("@cCentro", CmbCentros.EditValue)
                    .ExecuteScalar()
                End With


                Adaptador.SelectCommand = Commando
                Adaptador.Fill(data)

                iCuentas.DataSource = data
                GridView1.Columns.Item(1).BestFit()
                ' Only 'Cuenta Contable' is left for the user to edit. The hidden sucursal, Folio
                ' and centro_distribucion columns stay in the data, so GridView1_RowUpdated can
                ' still read them from the focused row.
                GridView1.Columns.Item("Nombre Sucursal").OptionsColumn.AllowFocus = False
                GridView1.Columns.Item("sucursal").Visible = False
                GridView1.Columns.Item("Folio").Visible = False
                GridView1.Columns.Item("centro_distribucion").Visible = False


                Adaptador.Dispose()

            Catch ex As Exception
                WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
                SplashScreenManager.CloseForm(False)
                ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
                If CnnSQL.State <> ConnectionState.Open Then
                    Dbclose()
                    DBInit()
                End If
                ' The catch block has already closed the wait form, so leaving here skips the
                ' close below.
                Exit Sub
            End Try

            SplashScreenManager.CloseForm(False)
        End If
     
    End Sub

    ''' <summary>
    ''' Loads the person-level accounts for the selected personal account object through a stored
    ''' procedure. The procedure must return the columns referenced below and in
    ''' GridView2_RowUpdated: Nombre Personal, Persona, Sucursal, Folio, centro_distribucion and
    ''' Cuenta Contable. The parameter is typed Int, so a non-integer lookup value fails at
    ''' execution and is handled by the catch.
    ''' </summary>
    Private Sub Llena_Grid_Personal()

        If CmbCuentas_Personal.EditValue <> Nothing Then


            Dim Adaptador As New SqlClient.SqlDataAdapter
            Dim data As New DataTable

            Try

                SplashScreenManager.ShowForm(GetType(WaitForm))
                Application.DoEvents()

                iCuentas_Personal.DataSource = Nothing
                GridView2.Columns.Clear()

                Commando = New SqlClient.SqlCommand
                With Commando
                    .Connection = CnnSQL
                    .CommandTimeout = 0
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "CTW.dbo.[Consulta_Cuentas_Contables]"
                    .Parameters.Add("@nObjeto_Contable", SqlDbType.Int).Value = CmbCuentas_Personal.EditValue
                    .ExecuteScalar()
                End With

                Adaptador.SelectCommand = Commando
                Adaptador.Fill(data)

                iCuentas_Personal.DataSource = data
                GridView2.Columns.Item(1).BestFit()
                ' Name and person columns are made non-focusable, leaving the account number as
                ' the editable cell.
                GridView2.Columns.Item("Nombre Personal").OptionsColumn.AllowFocus = False
                GridView2.Columns.Item("Persona").OptionsColumn.AllowFocus = False
                GridView2.Columns.Item("Sucursal").Visible = False
                GridView2.Columns.Item("Folio").Visible = False
                GridView2.Columns.Item("centro_distribucion").Visible = False


                Adaptador.Dispose()

            Catch ex As Exception
                WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
                SplashScreenManager.CloseForm(False)
                ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
                If CnnSQL.State <> ConnectionState.Open Then
                    Dbclose()
                    DBInit()
                End If
                Exit Sub
            End Try

            SplashScreenManager.CloseForm(False)
        End If

    End Sub
    ''' <summary>
    ''' Fills the three lookups. The grids stay empty until the user picks values.
    ''' </summary>
    Private Sub FrmCuentas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Trae_Centros()
        Call Trae_Cuentas()
        Call Trae_Cuentas_Personales()
    End Sub

    ''' <summary>
    ''' Either lookup change reloads the branch grid; Llena_Grid itself waits until both have
    ''' values.
    ''' </summary>
    Private Sub CmbCentros_EditValueChanged(sender As Object, e As EventArgs) Handles CmbCentros.EditValueChanged
        Call Llena_Grid()
    End Sub

    Private Sub CmbCuentas_EditValueChanged(sender As Object, e As EventArgs) Handles CmbCuentas.EditValueChanged
        Call Llena_Grid()
    End Sub

    ''' <summary>
    ''' Runs after an edited row has passed GridView1_ValidateRow and been committed. The row's
    ''' record is replaced: the old record is deleted by its Folio, then a new one is inserted with
    ''' the current values. For a branch that had no account, Folio is 0 from the ISNULL in
    ''' Llena_Grid, so the delete targets folio 0 before the insert adds the record. The grid is
    ''' reloaded afterwards so the row picks up its stored Folio, and a later edit then deletes the
    ''' right record.
    ''' </summary>
    Private Sub GridView1_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles GridView1.RowUpdated

        Try

            DbCommando.CommandText = "DELETE FROM CTW.dbo.cuentas_Ctw WHERE Folio = @nFolio"
            DbCommando.Parameters.AddWithValue("@nFolio", GridView1.GetFocusedRowCellValue("Folio"))
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            ' DbCommando is shared, so its parameters are cleared before the INSERT adds its own.
            DbCommando.Parameters.Clear()

            DbCommando.CommandText = "INSERT INTO CTW.dbo.cuentas_Ctw (Objeto_contable, Nombre_Sucursal,Sucursal,Unidad_Negocio,Numero_cuenta)VALUES (@nObjeto,@cNombre_Sucursal,@cSucursal,@nUnidad,@cCuenta)"
            DbCommando.Parameters.AddWithValue("@nObjeto", CmbCuentas.EditValue)
            DbCommando.Parameters.AddWithValue("@cNombre_Sucursal", GridView1.GetFocusedRowCellValue("Nombre Sucursal"))
            DbCommando.Parameters.AddWithValue("@cSucursal", GridView1.GetFocusedRowCellValue("sucursal"))
            ' The branch's distribution center is stored as Unidad_Negocio.
            DbCommando.Parameters.AddWithValue("@nUnidad", GridView1.GetFocusedRowCellValue("centro_distribucion"))
            DbCommando.Parameters.AddWithValue("@cCuenta", GridView1.GetFocusedRowCellValue("Cuenta Contable"))
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            DbCommando.Parameters.Clear()
            Call Llena_Grid()

        Catch ex As Exception
            WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            Else
                DbCommando.Parameters.Clear()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same delete-then-insert replacement as GridView1_RowUpdated, for person rows. It
    ''' additionally stores Persona and writes the 'Nombre Personal' value into Nombre_Sucursal,
    ''' then reloads the personal grid.
    ''' </summary>
    Private Sub GridView2_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles GridView2.RowUpdated

        Try

            DbCommando.CommandText = "DELETE FROM CTW.dbo.cuentas_Ctw WHERE Folio = @nFolio"
            DbCommando.Parameters.AddWithValue("@nFolio", GridView2.GetFocusedRowCellValue("Folio"))
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            DbCommando.Parameters.Clear()

            DbCommando.CommandText = "INSERT INTO CTW.dbo.cuentas_Ctw (Objeto_contable, Nombre_Sucursal,Sucursal,Persona,Unidad_Negocio,Numero_cuenta)VALUES (@nObjeto,@cNombre_Sucursal,@cSucursal,@cPersona,@nUnidad,@cCuenta)"
            DbCommando.Parameters.AddWithValue("@nObjeto", CmbCuentas_Personal.EditValue)
            DbCommando.Parameters.AddWithValue("@cNombre_Sucursal", GridView2.GetFocusedRowCellValue("Nombre Personal"))
            DbCommando.Parameters.AddWithValue("@cSucursal", GridView2.GetFocusedRowCellValue("Sucursal"))
            DbCommando.Parameters.AddWithValue("@cPersona", GridView2.GetFocusedRowCellValue("Persona"))
            DbCommando.Parameters.AddWithValue("@nUnidad", GridView2.GetFocusedRowCellValue("centro_distribucion"))
            DbCommando.Parameters.AddWithValue("@cCuenta", GridView2.GetFocusedRowCellValue("Cuenta Contable"))
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            DbCommando.Parameters.Clear()
            Call Llena_Grid_Personal()

        Catch ex As Exception
            WriteToEventLog(String.Format("{0}:{1}", Me.Name, ex.Message), "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            Else
                DbCommando.Parameters.Clear()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the row only when 'Cuenta Contable' is non-null, numeric and 11 or 14 characters
    ''' long after trimming. For example, "12345678901" (11) passes, "1234567890" (10) gets the
    ''' format message, and the empty string given to branches without an account fails IsNumeric
    ''' and gets "Ingrese la Cuenta Contable!". Setting e.Valid to False keeps the row in edit mode,
    ''' so RowUpdated does not fire. Any exception raised while checking the value also marks the
    ''' row invalid, with a generic message.
    ''' </summary>
    Private Sub GridView1_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles GridView1.ValidateRow
        Dim View As GridView = CType(sender, GridView)
        Dim Columna As GridColumn = View.Columns("Cuenta Contable")
        Try
            If IsDBNull(View.GetRowCellValue(e.RowHandle, "Cuenta Contable")) OrElse _
              Not IsNumeric(View.GetRowCellValue(e.RowHandle, "Cuenta Contable")) Then
                e.Valid = False
                View.SetColumnError(Columna, "Ingrese la Cuenta Contable!")
            ElseIf Len(Trim(View.GetRowCellValue(e.RowHandle, "Cuenta Contable"))) <> 11 And _
            Len(Trim(View.GetRowCellValue(e.RowHandle, "Cuenta Contable"))) <> 14 Then
                e.Valid = False
                View.SetColumnError(Columna, "Revise el Formato de la Cuenta, esta debe ser a 11/14 caracteres Numéricos!")

            Else
                e.Valid = True
                View.SetColumnError(Columna, Nothing)
            End If
        Catch ex As Exception
            e.Valid = False
            View.SetColumnError(Columna, "Verifique la captura!")
        End Try
    End Sub

    ''' <summary>
    ''' Same account-number rule as GridView1_ValidateRow, applied to the personal grid before
    ''' GridView2_RowUpdated saves the row.
    ''' </summary>
    Private Sub GridView2_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles GridView2.ValidateRow
        Dim View As GridView = CType(sender, GridView)
        Dim Columna As GridColumn = View.Columns("Cuenta Contable")
        Try
            If IsDBNull(View.GetRowCellValue(e.RowHandle, "Cuenta Contable")) OrElse _
              Not IsNumeric(View.GetRowCellValue(e.RowHandle, "Cuenta Contable")) Then
                e.Valid = False
                View.SetColumnError(Columna, "Ingrese la Cuenta Contable!")
            ElseIf Len(Trim(View.GetRowCellValue(e.RowHandle, "Cuenta Contable"))) <> 11 And _
            Len(Trim(View.GetRowCellValue(e.RowHandle, "Cuenta Contable"))) <> 14 Then
                e.Valid = False
                View.SetColumnError(Columna, "Revise el Formato de la Cuenta, esta debe ser a 11/14 caracteres Numéricos!")

            Else
                e.Valid = True
                View.SetColumnError(Columna, Nothing)
            End If
        Catch ex As Exception
            e.Valid = False
            View.SetColumnError(Columna, "Verifique la captura!")
        End Try
    End Sub

    ''' <summary>
    ''' Suppresses the grid's default reaction to an invalid row, so the column error set in
    ''' ValidateRow is the only feedback.
    ''' </summary>
    Private Sub GridView1_InvalidRowException(sender As Object, e As InvalidRowExceptionEventArgs) Handles GridView1.InvalidRowException
        e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction
    End Sub

    ''' <summary>
    ''' Same suppression for the personal grid.
    ''' </summary>
    Private Sub GridView2_InvalidRowException(sender As Object, e As InvalidRowExceptionEventArgs) Handles GridView2.InvalidRowException
        e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction
    End Sub

    ''' <summary>
    ''' After the user confirms, deletes the cuentas_CTW record behind the focused branch row and
    ''' reloads the grid. A row without an account carries Folio 0, so the delete targets folio 0.
    ''' </summary>
    Private Sub iCuentas_DoubleClick(sender As Object, e As EventArgs) Handles iCuentas.DoubleClick
        

            Try

                Dim Row As DataRow = GridView1.GetDataRow(GridView1.FocusedRowHandle)
                If XtraMessageBox.Show("Se Dispone Borrar la Cuenta Contable para la sucursal Seleccionada, Esta Seguro?", "Borrar Cuenta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    DbCommando.CommandText = "DELETE FROM CTW.dbo.cuentas_CTW WHERE Folio = @nFolio"
                    DbCommando.Parameters.AddWithValue("@nFolio", Row("Folio"))
                    DbCommando.ExecuteNonQuery()
                    DbCommando.Dispose()
                    DbCommando.Parameters.Clear()
                    Call Llena_Grid()

                End If

            Catch ex As Exception
                ' Unlike the load and save handlers, this catch does not check or reopen the
                ' connection; it only clears the shared command's parameters.
                WriteToEventLog(Me.Name & ":" & ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
                SplashScreenManager.CloseForm(False)
                ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
                DbCommando.Parameters.Clear()
                Exit Sub
            End Try
    End Sub

    ''' <summary>
    ''' Same confirm-then-delete by Folio as iCuentas_DoubleClick, followed by a reload of the
    ''' personal grid.
    ''' </summary>
    Private Sub iCuentas_Personal_DoubleClick(sender As Object, e As EventArgs) Handles iCuentas_Personal.DoubleClick

        Try

            Dim Row As DataRow = GridView2.GetDataRow(GridView2.FocusedRowHandle)
            If XtraMessageBox.Show("Se Dispone Borrar la Cuenta Contable Seleccionada, Esta Seguro?", "Borrar Cuenta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                DbCommando.CommandText = "DELETE FROM CTW.dbo.cuentas_CTW WHERE Folio = @nFolio"
                DbCommando.Parameters.AddWithValue("@nFolio", Row("Folio"))
                DbCommando.ExecuteNonQuery()
                DbCommando.Dispose()
                DbCommando.Parameters.Clear()
                Call Llena_Grid_Personal()

            End If

        Catch ex As Exception
            WriteToEventLog(Me.Name & ":" & ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            DbCommando.Parameters.Clear()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Previews only the branch grid, GridView1.
    ''' </summary>
    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click
        GridView1.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Any change of the personal account reloads the personal grid.
    ''' </summary>
    Private Sub CmbCuentas_Personal_EditValueChanged(sender As Object, e As EventArgs) Handles CmbCuentas_Personal.EditValueChanged
        Call Llena_Grid_Personal()
    End Sub

End Class
