' Stand-in for the commercial UI suite: the layout control. Controls keep the places the designer gave
' them; items show their captions as labels, and a tabbed group becomes a real TabControl.
' Written only from what the forms in src/ use.

Namespace DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default] = 0
        SupportHorzAlignment = 1
        Custom = 2
    End Enum

    Public Enum TextAlignModeItem
        UseParentOptions = 0
        AutoSize = 1
        CustomSize = 2
        AutoSizeInGroups = 3
    End Enum

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle?
    End Class

    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize

        ''' <summary>Distance from the control's corner to the root group's content.</summary>
        Private Const RootIndent As Integer = 12
        Private _arranged As Boolean

        Public Property Root As LayoutControlGroup
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' Arranges only once, at the first EndInit that finds a Root. The real LayoutControl
        ''' recomputes item bounds whenever the control resizes or its items change. Here, later
        ''' edits to Root, Items, Location or Size are never applied.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _arranged OrElse Root Is Nothing Then Return
            _arranged = True
            Arrange(Root, Me, Point.Empty)
        End Sub

        ''' <summary>Adds captions for the group's items; tabbed groups move their controls into tab pages.</summary>
        Private Sub Arrange(group As LayoutControlGroup, host As Control, shift As Point)
            Dim captioned As New List(Of LayoutControlItem)()
            For Each item In group.Items
                If TypeOf item Is TabbedControlGroup Then
                    ArrangeTabs(DirectCast(item, TabbedControlGroup))
                ElseIf TypeOf item Is LayoutControlGroup Then
                    Arrange(DirectCast(item, LayoutControlGroup), host, shift)
                ElseIf TypeOf item Is LayoutControlItem Then
                    Dim li = DirectCast(item, LayoutControlItem), c = li.Control
                    If c Is Nothing Then Continue For
                    If host IsNot Me Then
                        c.Parent = host
                        c.Location = New Point(c.Left - shift.X, c.Top - shift.Y)
                    End If
                    If li.HasCaption Then captioned.Add(li)
                End If
            Next
            For Each li In captioned
                ' Captions become separate Label controls added to the host's Controls, so any
                ' code that walks host.Controls also sees them. The real layout control paints
                ' item text itself and adds no child controls for it.
                host.Controls.Add(li.MakeCaption(host))
            Next
        End Sub

        ''' <summary>A TabControl at the group's place; each page gets its group's controls, their content box
        ''' (controls plus captions) placed a small margin from the page's corner.</summary>
        Private Sub ArrangeTabs(tabs As TabbedControlGroup)
            Dim tc As New TabControl With {.Name = tabs.Name,
                .Bounds = New Rectangle(tabs.Location.X + RootIndent, tabs.Location.Y + RootIndent, tabs.Size.Width, tabs.Size.Height)}
            tabs.TabControl = tc
            Controls.Add(tc)
            tc.BringToFront()
            For Each g In tabs.TabPages.OfType(Of LayoutControlGroup)()
                Dim page As New TabPage(g.Text) With {.Name = g.Name, .UseVisualStyleBackColor = True}
                tc.TabPages.Add(page)
                Dim items = g.Items.OfType(Of LayoutControlItem)().Where(Function(i) i.Control IsNot Nothing).ToList()
                Dim left = items.Select(Function(i) i.Control.Left - If(i.HasCaption AndAlso i.TextLocation <> Utils.Locations.Top, i.TextSize.Width + i.TextToControlDistance, 0)).DefaultIfEmpty(0).Min()
                Dim top = items.Select(Function(i) i.Control.Top - If(i.HasCaption AndAlso i.TextLocation = Utils.Locations.Top, i.TextSize.Height + 3, 0)).DefaultIfEmpty(0).Min()
                Arrange(g, page, New Point(left - 6, top - 6))
            Next
            tabs.SelectedTabPageIndex = tabs.SelectedTabPageIndex
        End Sub
    End Class

    Public Class BaseLayoutItem
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property CustomizationFormText As String = ""
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size
        Public Property Location As Point
        Public Property Size As Size
        Public Property AllowHotTrack As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Public Property Control As Control
        Public Property TextLocation As Utils.Locations = Utils.Locations.Default
        ''' <summary>
        ''' TextAlignMode, MaxSize, MinSize and SizeConstraintsType are only stored and nothing here
        ''' reads them. The real control uses them to limit item sizes and to align caption widths.
        ''' </summary>
        Public Property TextAlignMode As TextAlignModeItem
        Public Property TextToControlDistance As Integer = 5
        Public Property MaxSize As Size
        Public Property MinSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType

        Friend ReadOnly Property HasCaption As Boolean
            Get
                Return TextVisible AndAlso Not String.IsNullOrWhiteSpace(Text)
            End Get
        End Property

        ''' <summary>The caption label: above the control for Top, otherwise to its left (ending TextToControlDistance
        ''' before it, vertically centred) within the free space left of the control, with a smaller font if needed.</summary>
        Friend Function MakeCaption(host As Control) As Label
            Dim lbl As New Label With {.Name = "lbl" & Name, .Text = Text, .AutoSize = False, .BackColor = Color.Transparent}
            Dim measured = TextRenderer.MeasureText(Text, host.Font)
            Dim h = Math.Max(TextSize.Height, measured.Height)
            If TextLocation = Utils.Locations.Top Then
                lbl.Bounds = New Rectangle(Control.Left, Math.Max(0, Control.Top - h - 3), Control.Width, h)
                Return lbl
            End If
            Dim right = Control.Left - TextToControlDistance
            Dim limit = host.Controls.Cast(Of Control)().Where(Function(o) o IsNot Control AndAlso o.Right <= Control.Left AndAlso
                o.Top < Control.Bottom AndAlso o.Bottom > Control.Top).Select(Function(o) o.Right + 2).DefaultIfEmpty(0).Max()
            Dim w = Math.Min(measured.Width + 2, Math.Max(right - limit, TextSize.Width))
            Dim size = host.Font.Size
            Do While size > 6.0F
                Using f As New Font(host.Font.FontFamily, size, host.Font.Style)
                    If TextRenderer.MeasureText(Text, f, Drawing.Size.Empty, TextFormatFlags.NoPadding).Width <= w Then Exit Do
                End Using
                size -= 0.25F
            Loop
            If size < host.Font.Size Then lbl.Font = New Font(host.Font.FontFamily, size, host.Font.Style)
            lbl.Bounds = New Rectangle(right - w, Control.Top + (Control.Height - h) \ 2, w, h)
            lbl.TextAlign = ContentAlignment.MiddleLeft
            Return lbl
        End Function
    End Class

    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Public ReadOnly Property Items As New List(Of BaseLayoutItem)()
        Public Property GroupBordersVisible As Boolean = True
        Public Property EnableIndentsWithoutBorders As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    Public Class TabbedControlGroup
        Inherits BaseLayoutItem
        Private _index As Integer
        Friend TabControl As TabControl

        Public ReadOnly Property TabPages As New List(Of BaseLayoutItem)()

        Public Property SelectedTabPageIndex As Integer
            Get
                Return If(TabControl Is Nothing, _index, TabControl.SelectedIndex)
            End Get
            Set(value As Integer)
                _index = value
                If TabControl IsNot Nothing AndAlso value >= 0 AndAlso value < TabControl.TabCount Then TabControl.SelectedIndex = value
            End Set
        End Property

        Public Property SelectedTabPage As LayoutControlGroup
            Get
                Dim i = SelectedTabPageIndex
                Return If(i >= 0 AndAlso i < TabPages.Count, TryCast(TabPages(i), LayoutControlGroup), Nothing)
            End Get
            Set(value As LayoutControlGroup)
                If TabPages.Contains(value) Then SelectedTabPageIndex = TabPages.IndexOf(value) Else _index = 0
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has no behaviour here, and Arrange skips it like any other item that is neither a group nor
    ''' a LayoutControlItem. In the real control a splitter lets the user drag to resize
    ''' neighbouring items.
    ''' </summary>
    Public Class SplitterItem
        Inherits BaseLayoutItem
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class
End Namespace
