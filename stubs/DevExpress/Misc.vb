' Stand-in for the commercial UI suite: shared enumerations, the splash-screen manager and its wait form.
' Written only from what the forms in src/ use.

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum Locations
        [Default] = 0
        Top = 1
        Left = 2
        Bottom = 3
        Right = 4
    End Enum

    Public Enum FormatType
        None = 0
        Numeric = 1
        DateTime = 2
        Custom = 3
    End Enum

    ''' <summary>A display format: FormatString applied when FormatType is not None (read when cells are drawn).</summary>
    Public Class FormatInfo
        Public Property FormatString As String = ""
        Public Property FormatType As FormatType = FormatType.None

        ''' <summary>Formats a value; "{0:..}" strings go through String.Format, others through IFormattable.</summary>
        Public Function Format(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If FormatType = FormatType.None OrElse String.IsNullOrEmpty(FormatString) Then Return value.ToString()
            Try
                If FormatString.Contains("{") Then Return String.Format(FormatString, value)
                If TypeOf value Is IFormattable Then Return DirectCast(value, IFormattable).ToString(FormatString, Nothing)
            Catch ex As FormatException
            End Try
            Return value.ToString()
        End Function
    End Class
End Namespace

Namespace DevExpress.Data
    Public Enum SummaryItemType
        Sum = 0
        Min = 1
        Max = 2
        Count = 3
        Average = 4
        Custom = 5
        None = 6
    End Enum
End Namespace

Namespace DevExpress.XtraWaitForm
    ''' <summary>A small "please wait" window shown by SplashScreenManager.</summary>
    Public Class WaitForm
        Inherits Form

        Public Sub New()
            Text = "Espere por favor..."
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ControlBox = False
            ShowInTaskbar = False
            TopMost = True
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(240, 64)
            Dim title As New Label With {.Name = "LblCaption", .Text = "Espere por favor...", .AutoSize = False,
                .Font = New Font(Font, FontStyle.Bold), .Bounds = New Rectangle(12, 10, 216, 20)}
            Dim desc As New Label With {.Name = "LblDescription", .Text = "Cargando...", .AutoSize = False,
                .Bounds = New Rectangle(12, 34, 216, 20)}
            Controls.Add(title)
            Controls.Add(desc)
        End Sub

        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                Return True
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraSplashScreen
    ''' <summary>Shows one wait form at a time, without blocking the caller.</summary>
    Public NotInheritable Class SplashScreenManager
        Private Shared _form As Form

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Creates and shows the form on the calling thread, so it repaints only when that thread
        ''' pumps messages. The real SplashScreenManager runs the wait form on a thread of its own,
        ''' so it stays responsive while the caller is busy.
        ''' </summary>
        Public Shared Sub ShowForm(type As Type)
            If _form IsNot Nothing AndAlso Not _form.IsDisposed Then
                If _form.GetType() Is type Then Return
                CloseForm(False)
            End If
            _form = DirectCast(Activator.CreateInstance(type), Form)
            _form.Show()
            _form.Refresh()
        End Sub

        Public Shared Sub CloseForm(throwExceptionIfAlreadyClosed As Boolean)
            Dim f = _form
            _form = Nothing
            If f Is Nothing OrElse f.IsDisposed Then
                If throwExceptionIfAlreadyClosed Then Throw New InvalidOperationException("The wait form is not shown.")
                Return
            End If
            f.Close()
            f.Dispose()
        End Sub
    End Class
End Namespace
