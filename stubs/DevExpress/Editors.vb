' Stand-in for the commercial UI suite: form, buttons, editors and message box, over the standard
' WinForms controls. Written only from what the forms in src/ use.

Namespace DevExpress.XtraEditors.Controls
    Public Enum ButtonPredefines
        Glyph = 0
        Close = 1
        Ellipsis = 6
        Combo = 7
        Clear = 8
    End Enum

    Public Enum ExceptionMode
        NoAction = 0
        DisplayError = 1
        ThrowException = 2
        Ignore = 3
    End Enum

    Public Class EditorButton
        Public Sub New()
            Me.New(ButtonPredefines.Combo)
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public Property Kind As ButtonPredefines
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    ''' <summary>Base of an editor's Properties object.</summary>
    Public Class RepositoryItem
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItem
        Public ReadOnly Property Buttons As New Controls.EditorButtonCollection()
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private ReadOnly _owner As CheckEdit

        Friend Sub New(owner As CheckEdit)
            _owner = owner
        End Sub

        ''' <summary>The text shown beside the box.</summary>
        Public Property Caption As String
            Get
                Return _owner.Text
            End Get
            Set(value As String)
                _owner.Text = value
            End Set
        End Property
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemButtonEdit()
    End Class

    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String)
            Me.FieldName = fieldName
        End Sub

        Public Property FieldName As String
        Public Property Visible As Boolean = True
    End Class

    Public Class LookUpColumnInfoCollection
        Inherits List(Of LookUpColumnInfo)

        ''' <summary>The column with this field name (exact, then case-insensitive), or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As LookUpColumnInfo
            Get
                Return If(Find(Function(c) c.FieldName = fieldName),
                          Find(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit
        Private ReadOnly _owner As LookUpEdit
        Private _source As Object, _display As String = "", _value As String = ""

        Friend Sub New(owner As LookUpEdit)
            _owner = owner
        End Sub

        ''' <summary>A DataTable or DataView whose rows are offered; Nothing clears the list.</summary>
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                _owner.ReloadRows()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _display
            End Get
            Set(value As String)
                _display = If(value, "")
                _owner.ReloadRows()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _value
            End Get
            Set(value As String)
                _value = If(value, "")
                _owner.ReloadRows()
            End Set
        End Property

        ''' <summary>
        ''' Only stored here, since nothing reads it and the DropDownList style allows no typing, so
        ''' there is no incremental search; in DevExpress this names the column that search uses.
        ''' </summary>
        Public Property AutoSearchColumnIndex As Integer
        Public ReadOnly Property Columns As New LookUpColumnInfoCollection()

        Friend ReadOnly Property View As DataView
            Get
                If TypeOf _source Is DataView Then Return DirectCast(_source, DataView)
                If TypeOf _source Is DataTable Then Return DirectCast(_source, DataTable).DefaultView
                Return Nothing
            End Get
        End Property

        ''' <summary>Makes one column entry per column of the data source.</summary>
        Public Sub PopulateColumns()
            Columns.Clear()
            If View Is Nothing Then Return
            For Each c As DataColumn In View.Table.Columns
                Columns.Add(New LookUpColumnInfo(c.ColumnName))
            Next
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class XtraForm
        Inherits Form
    End Class

    Public Class SimpleButton
        Inherits Button
        Public Property StyleController As Object
    End Class

    Public Class CheckEdit
        Inherits CheckBox

        Public Sub New()
            Properties = New Repository.RepositoryItemCheckEdit(Me)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemCheckEdit
        Public Property StyleController As Object
    End Class

    ''' <summary>A date box over DateTimePicker.</summary>
    Public Class DateEdit
        Inherits DateTimePicker
        Private _hasValue As Boolean

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public ReadOnly Property Properties As New Repository.RepositoryItemDateEdit()
        Public Property StyleController As Object

        Public Property DateTime As Date
            Get
                ' Gives the picker's date even while no date was given, unlike DevExpress, where
                ' DateTime is DateTime.MinValue when EditValue is null.
                Return Value
            End Get
            Set(v As Date)
                Value = v
                _hasValue = True
            End Set
        End Property

        ''' <summary>The date, or Nothing while no date was given.</summary>
        Public Property EditValue As Object
            Get
                ' While this gives Nothing, the control still shows the picker's date, because a
                ' DateTimePicker always shows one; DevExpress's DateEdit shows an empty box for a
                ' null EditValue.
                Return If(_hasValue, CObj(Value), Nothing)
            End Get
            Set(v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    _hasValue = False
                Else
                    DateTime = CDate(v)
                End If
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            _hasValue = True
            MyBase.OnValueChanged(e)
        End Sub
    End Class

    ''' <summary>A drop-down list of the rows of Properties.DataSource, over a ComboBox.</summary>
    Public Class LookUpEdit
        Inherits ComboBox
        Private _value As Object, _updating As Boolean

        Private Class Entry
            Public Value As Object, Text As String
            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Properties = New Repository.RepositoryItemLookUpEdit(Me)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemLookUpEdit
        Public Property StyleController As Object
        Public Event EditValueChanged As EventHandler

        ''' <summary>The value last set or picked; a value no row holds selects nothing.</summary>
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(v As Object)
                If Object.Equals(v, _value) Then Return
                _value = v
                SelectCurrent()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Sub ReloadRows()
            _updating = True
            Try
                Items.Clear()
                Dim view = Properties.View
                If view IsNot Nothing Then
                    Dim cols = view.Table.Columns
                    Dim vc = If(cols(Properties.ValueMember), If(cols.Count > 0, cols(0), Nothing))
                    Dim dc = If(cols(Properties.DisplayMember), vc)
                    If vc IsNot Nothing Then
                        For Each r As DataRowView In view
                            Items.Add(New Entry With {.Value = r(vc.ColumnName), .Text = Convert.ToString(r(dc.ColumnName))})
                        Next
                    End If
                End If
            Finally
                _updating = False
            End Try
            SelectCurrent()
        End Sub

        Private Sub SelectCurrent()
            Dim index = -1
            For i = 0 To Items.Count - 1
                Dim v = DirectCast(Items(i), Entry).Value
                If Object.Equals(v, _value) OrElse (v IsNot Nothing AndAlso _value IsNot Nothing AndAlso
                        Not IsDBNull(v) AndAlso v.ToString() = _value.ToString()) Then
                    index = i
                    Exit For
                End If
            Next
            _updating = True
            Try
                SelectedIndex = index
            Finally
                _updating = False
            End Try
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _updating OrElse SelectedIndex < 0 Then Return
            Dim v = DirectCast(SelectedItem, Entry).Value
            If Object.Equals(v, _value) Then Return
            _value = v
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Message boxes; a test may answer them through AnswerForTests.</summary>
    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        ''' <summary>When set, Show returns its answer (text, caption, buttons) instead of showing a box.</summary>
        Public Shared Property AnswerForTests As Func(Of String, String, MessageBoxButtons, DialogResult)

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return Show(text, caption, buttons, icon, MessageBoxDefaultButton.Button1)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon,
                                    defaultButton As MessageBoxDefaultButton) As DialogResult
            Dim answer = AnswerForTests
            If answer IsNot Nothing Then Return answer(text, caption, buttons)
            ' Falls back to the standard Windows message box, not the suite's own skinned dialog.
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton)
        End Function
    End Class
End Namespace
