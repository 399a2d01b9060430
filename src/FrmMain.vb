' Lets a user pick a company from a fixed catalog, load accounting entries for a date range from a
' stored procedure, review each entry's lines, and post the chosen entries into that company's CTi
' database. Carga_Polizas fills dtPolizas with headers and dtDetalles with lines from two result
' sets. Focusing a header row filters dtDetalles into the lower grid. CmdAplicar_Click opens the
' company with Conecta_CTW and walks every header row through Genera_Poliza. Genera_Poliza takes a
' folio from Proximo_Folio and records the outcome with Actualiza_Poliza or Actualiza_Poliza2. A
' company must be selected first, because IDEmpresa, Empresa_CTi and SP drive every query.
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid

Public Class FrmMain
    ''' <summary>
    ''' Poliza holds the header number whose lines the detail grid shows. Errores counts failed
    ''' postings in one CmdAplicar_Click run and is reset to zero at its start.
    ''' </summary>
    Private Renglon, Poliza, Errores As Integer
    ''' <summary>
    ''' Both tables are replaced on each Carga_Polizas call. Genera_Poliza takes its lines from
    ''' dtDetalles, so the lines must come from the same query as the header rows in GridView1.
    ''' </summary>
    Private dtPolizas As New DataTable
    Private dtDetalles As New DataTable
    ''' <summary>
    ''' Empresa, Empresa_CTi and SP are set together from the selected catalog row in
    ''' CmbEmpresas_EditValueChanged. Archivo_Bitacora is fixed once per session at load.
    ''' </summary>
    Dim Archivo_Bitacora, Empresa, Empresa_CTi, SP As String
    Dim IDEmpresa As Integer
    ''' <summary>
    ''' Filled once by CreateTable with one row per company: its ID, display name, CTi database and
    ''' query procedure.
    ''' </summary>
    Dim dtCatalogo As New DataTable
    Private Sub CmdConsultar_Click(sender As Object, e As EventArgs) Handles CmdConsultar.Click
        Carga_Polizas(SP)
    End Sub

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default query range runs from three days back to now.
        DtpFecha1.DateTime = Date.Now.AddDays(-3)
        DtpFecha2.DateTime = Date.Now
        ' ToFileTime gives a number that differs on each start, so each session appends to its own
        ' log file.
        Archivo_Bitacora = "BitacoraCTi" & Date.Now.ToFileTime & ".txt"
        Carga_Empresas()
        DBInit()
    End Sub

    ''' <summary>
    ''' Builds the company catalog and binds it to the lookup so that only the display name is
    ''' visible. Failures are logged and shown, and the SQL connection is reopened when it is not
    ''' open.
    ''' </summary>
    Private Sub Carga_Empresas()
        Try
            CreateTable()
            With CmbEmpresas
                .Properties.DataSource = Nothing
                CmbEmpresas.DataBindings.Clear()
            End With
            With CmbEmpresas
                .Properties.DataSource = dtCatalogo
                .Properties.DisplayMember = "Empresa"
                .Properties.ValueMember = "ID"
                .Properties.AutoSearchColumnIndex = 1
                .Properties.PopulateColumns()
                ' ID, EmpresaCTi and SP stay in the data source for CmbEmpresas_EditValueChanged
                ' to read, but are hidden from the dropdown.
                .Properties.Columns("ID").Visible = False
                .Properties.Columns("EmpresaCTi").Visible = False
                .Properties.Columns("SP").Visible = False
            End With
            ' -1 matches none of the catalog IDs (1 to 3), so the lookup starts with no company
            ' chosen.
            CmbEmpresas.EditValue = -1
        Catch ex As Exception
            WriteToEventLog(Name & ":" & ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the selected company's procedure for the chosen date range and binds the first result
    ''' set to the header grid. The second result set is kept in dtDetalles for the detail grid and
    ''' for posting.
    ''' </summary>
    Public Sub Carga_Polizas(SP As String)
        Dim myDataAdapter As New SqlDataAdapter
        Dim myDataSet As New DataSet
        Try
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(WaitForm))
            Application.DoEvents()
            Commando = New SqlCommand
            With Commando
                .Connection = CnnSQL
                ' A timeout of 0 lets the procedure run without a time limit.
                .CommandTimeout = 0
                .CommandType = CommandType.StoredProcedure
                .CommandText = SP
                .Parameters.Add("@dFecha1", SqlDbType.DateTime).Value = DtpFecha1.DateTime
                .Parameters.Add("@dFecha2", SqlDbType.DateTime).Value = DtpFecha2.DateTime
            End With
            myDataAdapter.SelectCommand = Commando
            ' The procedure must return two result sets: headers first, then lines. The lines are
            ' linked to the headers by their poliza column.
            myDataAdapter.Fill(myDataSet)
            iPolizas.DataSource = Nothing
            ' Clearing the columns makes the grid build them fresh from the new table, so the
            ' hidden-column settings below are applied again on each load.
            GridView1.Columns.Clear()
            dtPolizas = myDataSet.Tables(0)
            dtDetalles = myDataSet.Tables(1)
            iPolizas.DataSource = dtPolizas
            ' sucursal and definicion stay in the rows, though hidden, because CmdRegenerar_Click
            ' passes them to the regeneration procedure.
            GridView1.Columns("sucursal").Visible = False
            GridView1.Columns("definicion").Visible = False
            Commando.Dispose()
            Commando.Parameters.Clear()
            myDataAdapter.Dispose()
            dtPolizas.Dispose()
            dtDetalles.Dispose()
            Application.DoEvents()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
        Catch ex As Exception
            Application.DoEvents()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            ' Errors here are only written to the event log. The user gets no message.
            WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
            Exit Sub
        End Try
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Keeps the detail grid in step with the header row under focus. CmdAplicar_Click also fires
    ''' this for each row when it moves the focus.
    ''' </summary>
    Private Sub GridView1_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView1.FocusedRowChanged
        Try
            Renglon = GridView1.FocusedRowHandle
            ' A DBNull poliza fails the conversion to Integer, and the detail grid is emptied so
            ' it shows no other entry's lines.
            Poliza = GridView1.GetFocusedRowCellValue("poliza")
            Trae_Detalles_Poliza()
        Catch ex As Exception
            iDetalles.DataSource = Nothing
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Shows the lines of the header held in Poliza by filtering a view over dtDetalles. Cargos and
    ''' Abonos get footer totals, so a balanced entry shows equal sums.
    ''' </summary>
    Private Sub Trae_Detalles_Poliza()
        Try
            Dim dv1 As New DataView(dtDetalles)
            iDetalles.DataSource = Nothing
            GridView2.Columns.Clear()
            ' For example, with Poliza = 1500 the filter is "poliza = 1500", and only that entry's
            ' lines remain, sorted by date.
            dv1.RowFilter = "poliza = " & Poliza
            dv1.Sort = "Fecha"
            iDetalles.DataSource = dv1
            ' poliza and fecha are hidden, since every shown line shares the header's value.
            GridView2.Columns("poliza").Visible = False
            GridView2.Columns("fecha").Visible = False

            GridView2.Columns("Cargos").DisplayFormat.FormatString = "N2"
            GridView2.Columns("Cargos").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            ' The footer shows the sum of the column in currency format with two decimals, while
            ' each cell shows two decimals without a currency sign.
            GridView2.Columns("Cargos").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            GridView2.Columns("Cargos").SummaryItem.DisplayFormat = "{0:c2}"

            GridView2.Columns("Abonos").DisplayFormat.FormatString = "N2"
            GridView2.Columns("Abonos").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            GridView2.Columns("Abonos").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            GridView2.Columns("Abonos").SummaryItem.DisplayFormat = "{0:c2}"

        Catch ex As Exception
            WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            Guarda_Bitacora("No se Pudo Generar Poliza Contable Error SQL:" & ex.Message & "***")
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, opens the company and posts each eligible row. It then closes the
    ''' company and reports how many postings failed. If the connection fails, Conecta_CTW has
    ''' already shown the error, so only the wait form is closed.
    ''' </summary>
    Private Sub CmdAplicar_Click(sender As Object, e As EventArgs) Handles CmdAplicar.Click
        If XtraMessageBox.Show("Se Dispone a Contabilizar las Polizas Seleccionadas, Esta Seguro?", "Contabilizar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(WaitForm))
            Application.DoEvents()
            Conecta_CTW(Empresa_CTi)
            If Conectado Then
                Errores = 0
                For i As Integer = 0 To GridView1.RowCount - 1
                    ' The focus moves to each row because Genera_Poliza and Proximo_Folio read the
                    ' focused row's cells rather than taking a row index.
                    GridView1.FocusedRowHandle = i
                    ' A row is posted only when it is marked Posteable and has no folio yet:
                    ' Consecutivo is null or "0". Rows that already have a folio are skipped on a
                    ' repeated run.
                    If GridView1.GetFocusedRowCellValue("Posteable") And (IsDBNull(GridView1.GetFocusedRowCellValue("Consecutivo")) OrElse GridView1.GetFocusedRowCellValue("Consecutivo") = "0") Then
                        Genera_Poliza()
                    End If
                Next
                ' The company is closed after the loop whether or not any posting failed.
                lResult = CierraEmpresa()
                Application.DoEvents()
                DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                If Errores > 0 Then
                    Msg("Proceso Terminado con " & Errores & " Errores, Favor de revisarlos y Corregir", "Proceso Terminado con Errores")
                Else
                    Msg("Proceso Terminado Correctamente!", "Proceso Terminado Sin Errores")
                End If
            Else
                Application.DoEvents()
                DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to the session log under the application's CTi folder, creating
    ''' the folder if needed. Any error is swallowed, so logging never stops a posting run.
    ''' </summary>
    Private Sub Guarda_Bitacora(Texto As String)
        Try
            Dim rutaCTi As String = Application.StartupPath & "\CTi\"

            'Primero averiguamos si existe el directorio
            If Not Directory.Exists(rutaCTi) Then
                Directory.CreateDirectory(rutaCTi)
            End If
            ' True opens the file in append mode, so earlier entries of the same session are kept.
            Using sw As StreamWriter = New StreamWriter(rutaCTi & Archivo_Bitacora, True)
                sw.WriteLine(Date.Now & "***" & Texto)
            End Using
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the given CTi database and sets the shared Conectado flag. It is True only when
    ''' AbreEmpresa returns 0.
    ''' </summary>
    Private Sub Conecta_CTW(Empresa As String)
        Try
            Conectado = False
            lResult = AbreEmpresa(Empresa)
            ' A nonzero result is turned into an exception so the user message and the log carry
            ' the code.
            If lResult <> 0 Then Throw New Exception("Código " & lResult)
            Conectado = True
        Catch ex As Exception
            ErrMsg("No se Pudo Conectar al Servicio de COMPAC Error:" & ex.Message, "Intente de Nuevo/Avise a Soporte")
            Guarda_Bitacora("No se Pudo Conectar a CTi***")
        End Try
    End Sub

    ''' <summary>
    ''' Posts the focused row of GridView1 into the open company with the next folio of its tipo, and
    ''' records the outcome in CTW.dbo.Polizas and the log: the suffix-2 columns for company 3, whose
    ''' procedure (Consulta_Polizas_CEN2) reads them.
    ''' </summary>
    Private Sub Genera_Poliza()
        ' Poliza_CTW is the header key. It selects the lines to post and the row that the status
        ' update writes to.
        Dim Poliza_CTW As Integer = GridView1.GetFocusedRowCellValue("poliza")
        Dim Folio As Integer = 0
        Dim Estado As String = "Posteada"
        Dim Mensaje As String
        Try
            ' An unbalanced entry is rejected unless the user ticked ChkDescuadradas.
            If GridView1.GetFocusedRowCellValue("Poliza Descuadrada") = True And Not ChkDescuadradas.Checked Then
                Throw New Exception("Poliza Descuadrada")
            End If
            Dim PolizaCTi As New PolizaContable With {.Tipo = GridView1.GetFocusedRowCellValue("tipo"), .Fecha = GridView1.GetFocusedRowCellValue("fecha"), .Concepto = GridView1.GetFocusedRowCellValue("concepto")}
            PolizaCTi.Folio = Proximo_Folio(PolizaCTi.Tipo)
            ' Proximo_Folio returns 0 on any failure, so 0 stops this posting before anything is
            ' created.
            If PolizaCTi.Folio = 0 Then Throw New Exception("Ocurrio error al Buscar el Folio")
            ' Every line in dtDetalles with the same poliza becomes one movement, keeping its
            ' account, concept, debit and credit.
            For Each dr As DataRow In dtDetalles.Select("poliza = " & Poliza_CTW)
                PolizaCTi.Movimientos.Add(New MovimientoPoliza With {.Cuenta = dr("cuenta"), .Concepto = dr("concepto"), .Cargo = dr("Cargos"), .Abono = dr("Abonos")})
            Next
            lResult = CreaPoliza(PolizaCTi)
            If lResult <> 0 Then Throw New Exception("Código " & lResult)
            Folio = PolizaCTi.Folio
            ' Writing the folio into Consecutivo makes CmdAplicar_Click skip this row if it is run
            ' again on the same grid.
            GridView1.SetRowCellValue(GridView1.FocusedRowHandle, "Consecutivo", Folio)
            Mensaje = "Poliza Contable Generada en CTi Folio:" & Folio
        Catch ex As Exception
            Errores += 1
            Estado = "Error"
            Mensaje = "No se Pudo Generar Poliza Contable Error:" & ex.Message
        End Try
        ' The status is recorded on both paths. On failure Folio stays 0, Estado is "Error" and
        ' Mensaje carries the exception text.
        If IDEmpresa = 3 Then
            Actualiza_Poliza2(Poliza_CTW, Folio, Estado, Mensaje)
        Else
            Actualiza_Poliza(Poliza_CTW, Folio, Estado, Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Asks the company database for the last folio used for this tipo in the focused row's year
    ''' and month, and returns it plus one. For example, a fecha in March with an output of 41 gives
    ''' ejercicio = the year, periodo = 3, and a result of 42.
    ''' </summary>
    Public Function Proximo_Folio(Tipo As Integer)
        Dim Folio As Integer
        Try
            DbCommandoLocal = New SqlCommand
            With DbCommandoLocal
                ' This uses the CnnSQLLocal connection, not CnnSQL. The procedure name is prefixed
                ' with the company's database, so each company keeps its own folio series.
                .Connection = CnnSQLLocal
                .CommandTimeout = 0
                .CommandType = CommandType.StoredProcedure
                .CommandText = Empresa_CTi & ".dbo.[Consulta_Proxima_Poliza]"
                .Parameters.Add("@nEjercicio", SqlDbType.Int).Value = DatePart(DateInterval.Year, GridView1.GetFocusedRowCellValue("fecha"))
                .Parameters.Add("@nPeriodo", SqlDbType.Int).Value = DatePart(DateInterval.Month, GridView1.GetFocusedRowCellValue("fecha"))
                .Parameters.Add("@nTipo", SqlDbType.Int).Value = Tipo
                .Parameters.Add("@nFolio", SqlDbType.Int).Direction = ParameterDirection.Output
            End With
            DbCommandoLocal.ExecuteScalar()
            ' A null or negative output shows a message and leaves Folio at its default of 0,
            ' which Genera_Poliza treats as failure.
            If IsDBNull(DbCommandoLocal.Parameters("@nFolio").Value) OrElse DbCommandoLocal.Parameters("@nFolio").Value < 0 Then
                ErrMsg("Ocurrio error al Buscar el Folio, Intente de Nuevo", "Error al Buscar ID")
            Else
                Folio = DbCommandoLocal.Parameters("@nFolio").Value + 1
            End If
            Return Folio
        Catch ex As Exception
            WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            Guarda_Bitacora("Error al Obtener Proximo Folio en CTi***")
            If DbCommando.Connection.State = ConnectionState.Open Then
                DbCommandoLocal.Dispose()
                DbCommandoLocal.Parameters.Clear()
            End If
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
            ' Any exception returns 0, as a null or negative output does, so callers can tell a
            ' failure from a real folio.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Records a header's posting outcome in CTW.dbo.Polizas, with the server's current time as the
    ''' posting date, and logs the update. Consecutivo is stored as Numero_Exportado.
    ''' </summary>
    Private Sub Actualiza_Poliza(Poliza As Integer, Consecutivo As Double, Estado As String, Mensaje As String)
        Try
            DbCommando.CommandText = "UPDATE CTW.dbo.Polizas SET Estado_Actual = @cEstado,fecha_Posteo = GETDATE(), Mensaje_Posteo= @cMensaje, Numero_Exportado = @nNumero WHERE Poliza = @nPoliza"
            DbCommando.Parameters.AddWithValue("@nPoliza", Poliza)
            DbCommando.Parameters.AddWithValue("@cEstado", Estado)
            DbCommando.Parameters.AddWithValue("@cMensaje", Mensaje)
            DbCommando.Parameters.AddWithValue("@nNumero", Consecutivo)
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            ' DbCommando is shared, so its parameters are cleared after use. Without this, the
            ' next call would add duplicate parameter names.
            DbCommando.Parameters.Clear()
            Guarda_Bitacora("Se Actualiza Estado de  Poliza Contable en CTW Poliza:" & Poliza & " Estado:" & Estado & " Mensaje:" & Mensaje & "***")
        Catch ex As Exception
            WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            Guarda_Bitacora("Error al Actualizar Estado de  Poliza Contable en CTW Poliza:" & Poliza & " Estado:" & Estado & " Mensaje:" & Mensaje & "***")
            If DbCommando.Connection.State = ConnectionState.Open Then
                DbCommando.Dispose()
                DbCommando.Parameters.Clear()
            End If
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Matches Actualiza_Poliza step by step, but writes the columns with suffix 2, so the first
    ''' set of status columns is left unchanged.
    ''' </summary>
    Private Sub Actualiza_Poliza2(Poliza As Integer, Consecutivo As Double, Estado As String, Mensaje As String)
        Try
            DbCommando.CommandText = "UPDATE CTW.dbo.Polizas SET Estado_Actual2 = @cEstado,fecha_Posteo2 = GETDATE(), Mensaje_Posteo2= @cMensaje, Numero_Exportado2 = @nNumero WHERE Poliza = @nPoliza"
            DbCommando.Parameters.AddWithValue("@nPoliza", Poliza)
            DbCommando.Parameters.AddWithValue("@cEstado", Estado)
            DbCommando.Parameters.AddWithValue("@cMensaje", Mensaje)
            DbCommando.Parameters.AddWithValue("@nNumero", Consecutivo)
            DbCommando.ExecuteNonQuery()
            DbCommando.Dispose()
            DbCommando.Parameters.Clear()
            Guarda_Bitacora("Se Actualiza Estado de  Poliza Contable en CTW Poliza:" & Poliza & " Estado:" & Estado & " Mensaje:" & Mensaje & "***")
        Catch ex As Exception
            WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            Guarda_Bitacora("Error al Actualizar Estado de  Poliza Contable en CTW Poliza:" & Poliza & " Estado:" & Estado & " Mensaje:" & Mensaje & "***")
            If DbCommando.Connection.State = ConnectionState.Open Then
                DbCommando.Dispose()
                DbCommando.Parameters.Clear()
            End If
            If CnnSQL.State <> ConnectionState.Open Then
                Dbclose()
                DBInit()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds the fixed company catalog. It adds columns to dtCatalogo, so it must run only once
    ''' per form; a second call would fail on the duplicate column names.
    ''' </summary>
    Private Function CreateTable() As DataTable
        dtCatalogo.Columns.Add("ID", GetType(Integer))
        dtCatalogo.Columns.Add("Empresa", GetType(String))
        dtCatalogo.Columns.Add("EmpresaCTi", GetType(String))
        dtCatalogo.Columns.Add("SP", GetType(String))
        dtCatalogo.Rows.Add(1, "2017 Distribuidora Ejemplo", "ct2017_COMERCIAL_EMPRESARIAL", "CTW.dbo.[Consulta_Polizas_CEN]")
        dtCatalogo.Rows.Add(2, "PELRATRA", "ct_PRESTAMOS_PELRATRA", "CTW.dbo.[Consulta_Polizas_Pelratra]")
        dtCatalogo.Rows.Add(3, "ZalrizaCuliacan", "ctCEN_21", "CTW.dbo.[Consulta_Polizas_CEN2]")
        Return dtCatalogo
    End Function

    ''' <summary>
    ''' Clears the header grid and copies the chosen company's ID, name, CTi database and procedure
    ''' into the form fields used by every later query. It then allows a new query.
    ''' </summary>
    Private Sub CmbEmpresas_EditValueChanged(sender As Object, e As EventArgs) Handles CmbEmpresas.EditValueChanged
        iPolizas.DataSource = Nothing
        GridView1.Columns.Clear()
        CmdConsultar.Enabled = True
        Dim dv1 As New DataView(dtCatalogo)
        ' For example, picking the second company gives the filter "ID = 2", which leaves one row.
        ' Its values replace the previous company's fields.
        dv1.RowFilter = "ID = " & CmbEmpresas.EditValue
        For Each drv As DataRowView In dv1
            Dim dr As DataRow = drv.Row
            IDEmpresa = dr.Item("ID")
            Empresa = dr.Item("Empresa")
            Empresa_CTi = dr.Item("EmpresaCTi")
            SP = dr.Item("SP")
        Next
    End Sub


    ''' <summary>
    ''' Answering No cancels the close. Yes closes the database connection before the form goes
    ''' away.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If XtraMessageBox.Show("Desea Salir de la Aplicación?", "Salir Aplicación", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        Else
            Dbclose()
        End If
    End Sub

    Private Sub CmdExportar_Click(sender As Object, e As EventArgs) Handles CmdExportar.Click
        GridView1.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' After confirmation (the default button is No), rebuilds each header flagged Poliza
    ''' Descuadrada through a procedure. The new poliza number it returns is written into the row.
    ''' The first error stops the loop and is shown to the user.
    ''' </summary>
    Private Sub CmdRegenerar_Click(sender As Object, e As EventArgs) Handles CmdRegenerar.Click
        If XtraMessageBox.Show("Desea Regenerar las Polizas con Descuadre?", "Regenerar Poliza", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

            Try
                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(WaitForm))
                Application.DoEvents()
                For i As Integer = 0 To GridView1.RowCount - 1
                    If GridView1.GetRowCellValue(i, "Poliza Descuadrada") = True Then
                        Commando = New SqlCommand
                        With Commando
                            .Connection = CnnSQL
                            .CommandTimeout = 0
                            .CommandType = CommandType.StoredProcedure
                            .CommandText = "CTW.dbo.[Genera_Polizas_Especifica_CTW]"
                            .Parameters.Add("@cSucursal", SqlDbType.Char, 7).Value = GridView1.GetRowCellValue(i, "sucursal")
                            ' The row's own date is passed as both range bounds, so the procedure
                            ' works on that single day for the row's sucursal and definicion.
                            .Parameters.Add("@dFecha1", SqlDbType.DateTime).Value = GridView1.GetRowCellValue(i, "fecha")
                            .Parameters.Add("@dFecha2", SqlDbType.DateTime).Value = GridView1.GetRowCellValue(i, "fecha")
                            .Parameters.Add("@nDefinicion", SqlDbType.Int).Value = GridView1.GetRowCellValue(i, "definicion")
                            .Parameters.Add("@nPoliza", SqlDbType.Int).Direction = ParameterDirection.Output
                        End With
                        Commando.ExecuteScalar()
                        ' The output parameter carries the regenerated entry's number, which
                        ' replaces the row's poliza value.
                        GridView1.SetRowCellValue(i, "poliza", Commando.Parameters("@nPoliza").Value)
                        Commando.Dispose()
                        Commando.Parameters.Clear()
                    End If
                Next
                DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                Msg("Polizas Regeneradas Correctamente!!", "Regeneración de Polizas")
            Catch ex As Exception
                WriteToEventLog(Name & ":" & ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
                DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                ErrMsg("Existe el Siguiente Error:" & vbNewLine & ex.Message, "Error de la Aplicación")
                If DbCommando.Connection.State = ConnectionState.Open Then
                    DbCommando.Dispose()
                    DbCommando.Parameters.Clear()
                End If
                If CnnSQL.State <> ConnectionState.Open Then
                    Dbclose()
                    DBInit()
                Else
                    Commando.Dispose()
                    Commando.Parameters.Clear()
                End If
                Exit Sub
            End Try
        End If
    End Sub

    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click
        GridView2.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Reloads the detail grid when the header rows change, for example after a new query binds
    ''' data. Any error, such as an empty grid, is ignored.
    ''' </summary>
    Private Sub GridView1_RowCountChanged(sender As Object, e As EventArgs) Handles GridView1.RowCountChanged
        Try
            Renglon = GridView1.FocusedRowHandle
            Poliza = GridView1.GetFocusedRowCellValue("poliza")
            Trae_Detalles_Poliza()
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Only the Posteable column can be edited. Every other cell cancels its editor, so the query
    ''' results stay as loaded.
    ''' </summary>
    Private Sub GridView1_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView1.ShowingEditor
        If GridView1.FocusedColumn.FieldName = "Posteable" Then
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmCuentas as a modal dialog, which blocks this form until it closes.
    ''' </summary>
    Private Sub CmdCuentas_Click(sender As Object, e As EventArgs) Handles CmdCuentas.Click
        FrmCuentas.ShowDialog()
    End Sub

End Class
