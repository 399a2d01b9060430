' Holds the shared connections, commands and helpers used across the app. DBInit opens two SQL
' Server connections and attaches them to the shared command objects. It sets Conectado, which
' Dbclose checks before closing both connections. Most helpers write failures to WriteToEventLog
' instead of throwing. The rest show message boxes, restart a service from an elevated command
' prompt, read a registry ID, add a startup entry, and map or unmap network drives by running
' external programs.
Imports System.Security.Permissions
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports Microsoft.Win32

Module Modulo

    Public GBLNivel_Acceso As String
    'Conexiones a SqlServer
    Public CnnSQL As SqlConnection
    Public CnnSQLLocal As SqlConnection
    Public Commando As SqlCommand
    ''' <summary>
    ''' Both commands are created when the module loads with no connection. Only DBInit attaches
    ''' one, so DBInit must run before either command is executed.
    ''' </summary>
    Public DbCommando As SqlCommand = New SqlCommand()
    Public DbCommandoLocal As SqlCommand = New SqlCommand()
    ''' <summary>
    ''' True only after both connections in DBInit open without error. Dbclose closes connections
    ''' only while this is True.
    ''' </summary>
    Public Conectado As Boolean
    Public GblNombre_Equipo As String
    Public GblMAC As String
    Public QryStr As String
    Public CalcMae As Object
    Public Sub DBInit()

        Try

            ' If this Open throws, the second connection is never created and control goes
            ' straight to the catch.
            CnnSQL = New SqlConnection("Data source = erp.example,1045;Initial Catalog=erp_cie;User id=svc_erp;Pwd=" & My.Settings.Passw & ";")
            CnnSQL.Open()
            DbCommando.Connection = CnnSQL

            CnnSQLLocal = New SqlConnection("Data source = conta.example;Initial Catalog=erp_cie;User id=svc_conta;Pwd=<password>;")
            CnnSQLLocal.Open()
            DbCommandoLocal.Connection = CnnSQLLocal

            ' Reached only when both Open calls succeed. Any exception skips it, and the catch
            ' sets Conectado to False.
            Conectado = True
        Catch ex As Exception
            ' The error is logged to the ReplicaCTi log and not rethrown, so callers learn of the
            ' failure only through Conectado.
            Call WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")

            Try

                Conectado = False
            Catch ex2 As Exception
                Call WriteToEventLog(ex2.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
            End Try
        End Try
    End Sub

    Public Sub Reinicio_Servicio()

        Try

            Dim proc As New Process
            With proc.StartInfo
                .FileName = "cmd.exe"
                .UseShellExecute = True
                .Verb = "runas"
                ' /C runs the chain and then closes the window. CD\ moves to the drive root, then
                ' the CCSR service is stopped and started. The pause after each step keeps the
                ' window waiting for a key.
                .Arguments = "/C CD\" & " & " & " NET STOP CCSR & pause & NET START CCSR & pause"
                .WindowStyle = ProcessWindowStyle.Normal
            End With
            ' Runas with UseShellExecute True asks Windows for elevation. If the user declines,
            ' Start throws and the catch logs it.
            proc.Start()
            ' Disposing releases only this Process object; the started command window keeps
            ' running.
            proc.Dispose()

        Catch ex As Exception
            Call WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
        End Try
    End Sub

    Public Sub Msg(ByVal Texto As String, ByVal Title As String)
        XtraMessageBox.Show(Texto, Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub Dbclose()
        Try
            ' Skips Close when DBInit did not finish connecting, because the connection objects
            ' may not exist.
            If Conectado Then

                CnnSQL.Close()
                CnnSQLLocal.Close()
            End If
        Catch ex As Exception
            Call WriteToEventLog(ex.Message, "ReplicaCTi Exception", EventLogEntryType.Error, "ReplicaCTi")
        End Try
    End Sub
    Public Function IdTeamViewer() As String
        Try

            ' GetValue returns Nothing when the key or value is absent. The version5 through
            ' version10 keys are tried in order, and the first one found is kept.
            Dim IDClient As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version5", "ClientID", Nothing)
            If IDClient = Nothing Then
                IDClient = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version6", "ClientID", Nothing)
            End If

            If IDClient = Nothing Then
                IDClient = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version7", "ClientID", Nothing)
            End If
            If IDClient = Nothing Then
                IDClient = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version8", "ClientID", Nothing)
            End If
            If IDClient = Nothing Then
                IDClient = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version9", "ClientID", Nothing)
            End If
            If IDClient = Nothing Then
                IDClient = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\teamviewer\version10", "ClientID", Nothing)
            End If

            Return CStr(IDClient)

        Catch ex As Exception
            ' Any exception during the lookups, such as a registry permission error, yields "NO
            ' ID" instead of propagating.
            Return "NO ID"
        End Try

    End Function
    Public Sub RunAtStartup(ByVal ApplicationName As String, ByVal ApplicationPath As String)

        Dim CurrentVersion As RegistryKey
        ' CreateSubKey opens the HKCU Run key for writing and creates it if missing. Calling again
        ' with the same ApplicationName overwrites the stored path.
        CurrentVersion = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        With CurrentVersion
            .OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            .SetValue(ApplicationName, ApplicationPath)
            .Close()
        End With

    End Sub
    Public Function WriteToEventLog(ByVal entry As String,
                    Optional ByVal appName As String = "ReplicaCTi Exception", Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal logName As String = "ReplicaCTi") As Boolean

        Dim objEventLog As New EventLog
        Try
            ' Registering a new event source needs administrative rights. If that fails, the catch
            ' returns False, so a failed log write is never raised.
            If Not EventLog.SourceExists(appName) Then
                EventLog.CreateEventSource(appName, logName)
            End If
            objEventLog.Source = appName

            objEventLog.WriteEntry(entry, eventType)
            Return True
        Catch Ex As Exception
            Return False
        Finally
            ' Runs on both the success and failure paths, so the EventLog object is always
            ' released.
            objEventLog.Dispose()
        End Try
    End Function
    Public Sub ErrMsg(ByVal Texto As String, ByVal Title As String)
        XtraMessageBox.Show(Texto, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub MapDrive(ByVal DriveLetter As String, ByVal UNCPath As String, ByVal strUsername As String, ByVal strPassword As String)
        'No consegui conectar la unidad de red con WNetaddconnection2 para windows 7
        ' Map drive to give path
        Dim objProcess As New Process()

        objProcess.StartInfo.FileName = "net.exe"
        ' For example, DriveLetter "Z", UNCPath "\\srv\share", user "u" and password "p" give "
        ' use Z: \\srv\share p /USER:u".
        objProcess.StartInfo.Arguments = " use " & DriveLetter & ": " & UNCPath & " " & strPassword & " /USER:" & strUsername

        objProcess.StartInfo.UseShellExecute = False
        objProcess.StartInfo.CreateNoWindow = True
        objProcess.Start()
        ' Blocks the caller until net.exe ends. The exit code is not read, so a failed mapping is
        ' not reported.
        objProcess.WaitForExit()
        objProcess.Dispose()

    End Sub


    Public Sub RemoveDrive(ByVal Unidad As String)

        Dim objProcess As New Process()

        ' Unidad is passed as the only argument. There is no catch here, so an error from Start
        ' reaches the caller.
        objProcess.StartInfo.FileName = "C:\removedrive\Win32\RemoveDrive.exe"
        objProcess.StartInfo.Arguments = Unidad
        objProcess.StartInfo.UseShellExecute = False
        objProcess.StartInfo.CreateNoWindow = True
        objProcess.Start()
        objProcess.WaitForExit()
        objProcess.Dispose()

    End Sub
End Module
