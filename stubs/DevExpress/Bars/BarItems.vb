' Stand-in for the DevExpress WinForms library: DevExpress.XtraBars (bar items, shortcuts, item links, controller).
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars

    Public Enum BarButtonStyle
        [Default]
        Check
    End Enum

    Public Class BarShortcut
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
        Friend ReadOnly Key As Keys
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Friend Sub New(item As BarItem)
            Me.Item = item
        End Sub
        ''' <summary>
        ''' Only the item is passed here, whereas the DevExpress click event arguments also carry
        ''' the clicked Link.
        ''' </summary>
        Public ReadOnly Property Item As BarItem
    End Class

    ' Links of a page group, of the page header or of the toolbar; beginGroup starts a new column.
    Public Class BarItemLinkCollection
        Friend ReadOnly Links As New List(Of KeyValuePair(Of BarItem, Boolean))
        Public Sub Add(item As BarItem)
            Add(item, False)
        End Sub
        Public Sub Add(item As BarItem, beginGroup As Boolean)
            Links.Add(New KeyValuePair(Of BarItem, Boolean)(item, beginGroup))
        End Sub
    End Class

    ' A command of the ribbon; each link of it is shown as a WinForms control (its "view").
    Public Class BarItem
        Inherits Component
        Private _caption As String = ""
        Private _hint As String = ""
        Private _enabled As Boolean = True
        Friend Owner As RibbonControl
        Friend ReadOnly Views As New List(Of Control)

        Public Event ItemClick(sender As Object, e As ItemClickEventArgs)

        Public Property Name As String = ""
        Public Property Id As Integer
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
        Public Property CategoryGuid As Guid
        Public Property RibbonStyle As RibbonItemStyles = RibbonItemStyles.Default
        Public Property ItemShortcut As BarShortcut

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                Owner?.Relayout()
            End Set
        End Property

        ' Shown as the tooltip of the item's controls.
        Public Property Hint As String
            Get
                Return _hint
            End Get
            Set(value As String)
                _hint = If(value, "")
                Owner?.Relayout()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                For Each v In Views
                    v.Enabled = value
                Next
            End Set
        End Property

        ' Simulates a click on the item (a user's click runs the same).
        Public Sub PerformClick()
            OnClick()
        End Sub

        Friend Overridable Sub OnClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Friend Function ItemImage() As Image
            If Owner Is Nothing OrElse Owner.Images Is Nothing OrElse ImageIndex < 0 Then Return Nothing
            Return Owner.Images.Images(ImageIndex)
        End Function

        ' A push button showing the caption (and the image from the ribbon's Images when there is one).
        Friend Overridable Function CreateView() As Control
            Return SetupButton(New Button())
        End Function

        Friend Function SetupButton(b As ButtonBase) As Control
            Dim img As Image = ItemImage()
            b.Text = Caption
            b.Image = img
            b.TextImageRelation = TextImageRelation.ImageBeforeText
            Dim sz As Size = TextRenderer.MeasureText(Caption, b.Font)
            Dim imgW As Integer = If(img Is Nothing, 0, img.Width + 4)
            Dim imgH As Integer = If(img Is Nothing, 0, img.Height + 6)
            b.Size = New Size(sz.Width + 16 + imgW, Math.Max(sz.Height + 10, imgH))
            AddHandler b.Click, Sub() OnClick()
            Return b
        End Function
    End Class

    ' A button that shows a pressed state (a check item's Down, the selected page's tab) by look and colour.
    Friend Module CheckButtons
        Friend Function NewCheckButton(down As Boolean) As CheckBox
            Dim c As New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .TextAlign = ContentAlignment.MiddleCenter}
            AddHandler c.CheckedChanged, Sub() c.BackColor = If(c.Checked, SystemColors.GradientActiveCaption, SystemColors.Control)
            c.Checked = down
            c.BackColor = If(down, SystemColors.GradientActiveCaption, SystemColors.Control)
            Return c
        End Function
    End Module

    Public Class BarButtonItem
        Inherits BarItem
        Private _down As Boolean

        Public Property ButtonStyle As BarButtonStyle

        ' Pressed state of a check button; its controls show it.
        Public Property Down As Boolean
            Get
                Return _down
            End Get
            Set(value As Boolean)
                _down = value
                For Each v In Views
                    Dim c = TryCast(v, CheckBox)
                    If c IsNot Nothing Then c.Checked = value
                Next
            End Set
        End Property

        Friend Overrides Sub OnClick()
            If ButtonStyle = BarButtonStyle.Check Then Down = Not Down
            MyBase.OnClick()
        End Sub

        Friend Overrides Function CreateView() As Control
            If ButtonStyle <> BarButtonStyle.Check Then Return MyBase.CreateView()
            Return SetupButton(NewCheckButton(Down))
        End Function
    End Class

    ' An item showing an editor: a combo box (RepositoryItemComboBox) or a number box (RepositoryItemSpinEdit).
    Public Class BarEditItem
        Inherits BarItem
        Private _value As Object
        Private _width As Integer = 100
        Private _sync As Boolean

        Public Event EditValueChanged As EventHandler
        Public Property Edit As RepositoryItem

        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Object.Equals(_value, value) Then Return
                _value = value
                For Each v In Views
                    ShowValue(v.Controls(1))
                Next
                If Owner Is Nothing OrElse Not Owner.IsLoading Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Width of the editor.
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Owner?.Relayout()
            End Set
        End Property

        Private Sub FillCombo(c As ComboBox)
            Dim ri = TryCast(Edit, RepositoryItemComboBox)
            If ri Is Nothing Then Return
            Dim was As Boolean = _sync, t As String = c.Text
            _sync = True
            c.BeginUpdate()
            c.Items.Clear()
            For Each o In ri.Items
                c.Items.Add(o)
            Next
            c.EndUpdate()
            c.Text = t
            _sync = was
        End Sub

        Private Sub ShowValue(ed As Control)
            _sync = True
            Try
                If TypeOf ed Is NumericUpDown Then
                    Dim n = DirectCast(ed, NumericUpDown)
                    Try
                        n.Value = Math.Min(n.Maximum, Math.Max(n.Minimum, CDec(_value)))
                    Catch
                        n.Text = ""
                    End Try
                ElseIf TypeOf ed Is ComboBox Then
                    FillCombo(DirectCast(ed, ComboBox))
                    ed.Text = Convert.ToString(_value)
                End If
            Finally
                _sync = False
            End Try
        End Sub

        ' A user's change of a combo's text or choice.
        Private Sub TakeText(t As String)
            If Not _sync AndAlso Convert.ToString(_value) <> t Then EditValue = t
        End Sub

        Friend Overrides Function CreateView() As Control
            Dim lbl As New Label With {.Text = Caption, .AutoSize = True}
            Dim ed As Control
            Dim spin = TryCast(Edit, RepositoryItemSpinEdit)
            If spin IsNot Nothing Then
                Dim n As New NumericUpDown
                n.DecimalPlaces = If(spin.IsFloatValue, 2, 0)
                If spin.MaxValue > spin.MinValue Then
                    n.Minimum = spin.MinValue : n.Maximum = spin.MaxValue
                Else
                    n.Minimum = Decimal.MinValue : n.Maximum = Decimal.MaxValue
                End If
                AddHandler n.ValueChanged, Sub()
                                               If _sync Then Return
                                               spin.RaiseValueChanged(n, EventArgs.Empty)
                                               EditValue = n.Value
                                           End Sub
                ed = n
            Else
                Dim c As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                Dim ri = TryCast(Edit, RepositoryItemComboBox)
                If ri IsNot Nothing Then
                    c.Sorted = ri.Sorted
                    If ri.DropDownRows > 0 Then c.MaxDropDownItems = ri.DropDownRows
                End If
                AddHandler c.DropDown, Sub() FillCombo(c)
                AddHandler c.SelectedIndexChanged, Sub()
                                                       If c.SelectedIndex >= 0 Then TakeText(Convert.ToString(c.SelectedItem))
                                                   End Sub
                AddHandler c.Leave, Sub() TakeText(c.Text)
                AddHandler c.KeyDown, Sub(s, e)
                                          If e.KeyCode = Keys.Enter Then TakeText(c.Text)
                                      End Sub
                ed = c
            End If
            Dim p As New Panel
            p.Controls.Add(lbl)
            p.Controls.Add(ed)
            ShowValue(ed)
            lbl.Location = New Point(0, 4)
            ed.Width = _width
            ed.Location = New Point(lbl.PreferredWidth + 4, 0)
            p.Size = New Size(ed.Right + 2, Math.Max(ed.Height, lbl.PreferredHeight) + 2)
            Return p
        End Function
    End Class

    ' The skin gallery item; its gallery settings are plain.
    Public Class RibbonGalleryBarItem
        Inherits BarItem
        Public ReadOnly Property Gallery As New InRibbonGallery
    End Class

    Public Class BarAndDockingController
        Inherits Component
        Implements ISupportInitialize
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public ReadOnly Property AppearancesRibbon As New RibbonAppearances
        Public ReadOnly Property PropertiesBar As New BarProperties
        Public ReadOnly Property PropertiesRibbon As New RibbonProperties
        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, whereas DevExpress uses this pair to hold
        ''' back updates while designer code sets up the controller.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Class RibbonAppearances
            Public ReadOnly Property FormCaption As New DevExpress.Utils.AppearanceObject
        End Class
        Public Class BarProperties
            Public Property AllowLinkLighting As Boolean = True
            Public Property DefaultGlyphSize As Size
            Public Property DefaultLargeGlyphSize As Size
        End Class
        Public Class RibbonProperties
            Public Property ScaleIcons As Boolean
        End Class
    End Class

End Namespace
