' Stand-in for the DevExpress WinForms library: DevExpress.XtraBars.Ribbon (ribbon form, ribbon, pages, groups, status bar).
Imports System.Xml
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars.Ribbon

    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        SmallWithText = 2
        SmallWithoutText = 4
    End Enum

    Public Enum RibbonControlStyle
        [Default]
        MacOffice
    End Enum

    ' A Form with a ribbon on top; shortcuts of the ribbon's items work anywhere in it but in a text editor.
    Public Class RibbonForm
        Inherits Form
        ''' <summary>
        ''' Setting Ribbon or StatusBar only stores them and the form keeps the standard Windows
        ''' caption, while DevExpress's RibbonForm draws the ribbon into its own title bar;
        ''' AllowFormGlass is stored only.
        ''' </summary>
        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
        Public Property AllowFormGlass As DefaultBoolean = DefaultBoolean.Default
        Public ReadOnly Property Appearance As New AppearanceObject

        Protected Overrides Sub OnLoad(e As EventArgs)
            If Appearance.Options.UseFont AndAlso Appearance.Font IsNot Nothing Then Font = Appearance.Font
            MyBase.OnLoad(e)
        End Sub

        Private Function InTextEditor() As Boolean
            Dim c As Control = Me
            Do
                Dim nxt As Control = Nothing
                For Each ch As Control In c.Controls
                    If ch.ContainsFocus Then nxt = ch : Exit For
                Next
                If nxt Is Nothing Then Return False
                c = nxt
                If TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox OrElse TypeOf c Is UpDownBase OrElse
                   TypeOf c Is DateTimePicker Then Return True
            Loop
        End Function

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            If Ribbon IsNot Nothing AndAlso Not InTextEditor() Then
                For Each it In Ribbon.Items
                    If it.ItemShortcut IsNot Nothing AndAlso it.ItemShortcut.Key = keyData AndAlso it.Enabled Then
                        it.PerformClick()
                        Return True
                    End If
                Next
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

    ''' <summary>
    ''' A plain control docked at the bottom with no item links to show, while the DevExpress status
    ''' bar shows item links.
    ''' </summary>
    Public Class RibbonStatusBar
        Inherits Control
        Public Sub New()
            Dock = DockStyle.Bottom
        End Sub
        Public Property Ribbon As RibbonControl
    End Class

    Public Class RibbonPage
        Private _text As String = ""
        Friend Owner As RibbonControl
        Public Property Name As String = ""
        Public ReadOnly Property Groups As New List(Of RibbonPageGroup)
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Owner?.Relayout()
            End Set
        End Property
    End Class

    Public Class RibbonPageGroup
        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Friend Owner As RibbonControl
        Friend View As GroupBox
        Public Property Name As String = ""
        Public Property ShowCaptionButton As Boolean = True
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                Owner?.Relayout()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Owner?.Relayout()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If View IsNot Nothing Then View.Enabled = value
            End Set
        End Property
    End Class

    ' The quick access toolbar: its links are shown left of the page tabs.
    Public Class RibbonQuickAccessToolbar
        Private ReadOnly _ribbon As RibbonControl
        Friend ReadOnly ItemLinks As New BarItemLinkCollection
        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub
        Public Property ShowCustomizeItem As Boolean = True

        Public Sub SaveLayoutToXml(xmlFile As String)
            Dim d As New XmlDocument
            Dim root = DirectCast(d.AppendChild(d.CreateElement("Toolbar")), XmlElement)
            For Each l In ItemLinks.Links
                Dim e = DirectCast(root.AppendChild(d.CreateElement("Link")), XmlElement)
                e.SetAttribute("Item", l.Key.Name)
                e.SetAttribute("BeginGroup", l.Value.ToString())
            Next
            d.Save(xmlFile)
        End Sub

        Public Sub RestoreLayoutFromXml(xmlFile As String)
            Dim d As New XmlDocument
            d.Load(xmlFile)
            ItemLinks.Links.Clear()
            For Each e As XmlElement In d.SelectNodes("/Toolbar/Link")
                Dim it = _ribbon.Items.FirstOrDefault(Function(i) i.Name = e.GetAttribute("Item"))
                If it IsNot Nothing Then ItemLinks.Add(it, e.GetAttribute("BeginGroup") = "True")
            Next
            _ribbon.Relayout()
        End Sub
    End Class

    ' The ribbon: page tabs (and toolbar and page header links) in a row on top, below them the groups of the
    ' selected page, each a GroupBox showing its Text, with the item links as WinForms controls in columns.
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _header As New Panel With {.Dock = DockStyle.Top}
        Private ReadOnly _tabs As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        Private ReadOnly _headerLinks As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False}
        Private ReadOnly _body As New Panel With {.Dock = DockStyle.Fill}
        Private ReadOnly _tip As New ToolTip With {.ShowAlways = True}
        Private ReadOnly _shown As New List(Of BarItem)
        Private _selected As RibbonPage
        Private _pending, _init As Boolean
        Private _builtHeight As Integer

        Public Sub New()
            Dock = DockStyle.Top
            Toolbar = New RibbonQuickAccessToolbar(Me)
            _header.Controls.Add(_tabs)
            _header.Controls.Add(_headerLinks)
            Controls.Add(_body)
            Controls.Add(_header)
        End Sub

        Public ReadOnly Property Pages As New List(Of RibbonPage)
        Public ReadOnly Property Items As New RibbonBarItems(Me)
        Public ReadOnly Property PageHeaderItemLinks As New BarItemLinkCollection
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property Toolbar As RibbonQuickAccessToolbar
        Public Property Images As ImageCollection
        Public Property LargeImages As ImageCollection
        Public Property StatusBar As RibbonStatusBar
        Public Property Controller As BarAndDockingController
        Public Property ApplicationButtonText As String
        Public Property AutoSaveLayoutToXmlPath As String = ""
        Public Property AutoSizeItems As Boolean
        Public Property MaxItemId As Integer
        Public Property RibbonStyle As RibbonControlStyle
        ''' <summary>
        ''' These three are stored only, since Rebuild adds no application, expand/collapse or
        ''' full-screen button, while DevExpress draws such buttons according to these settings.
        ''' </summary>
        Public Property ShowApplicationButton As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowExpandCollapseButton As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowFullScreenButton As DefaultBoolean = DefaultBoolean.Default
        ''' <summary>
        ''' Stored only, like the toolbar's ShowCustomizeItem: no customize drop-down is built,
        ''' while DevExpress adds one to the quick access toolbar when this is set.
        ''' </summary>
        Public Property ShowToolbarCustomizeItem As Boolean = True

        ' Between BeginInit and EndInit the items raise no change events (the designer sets their values then).
        Friend ReadOnly Property IsLoading As Boolean
            Get
                Return _init
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            Relayout()
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Height <> _builtHeight Then Relayout()
        End Sub

        ' Rebuilds the shown controls once the current change is done (at once when the handle is created).
        Friend Sub Relayout()
            If _init OrElse _pending OrElse Not IsHandleCreated Then Return
            _pending = True
            BeginInvoke(New MethodInvoker(AddressOf Rebuild))
        End Sub

        Private Function AddView(it As BarItem, parent As Control) As Control
            it.Owner = Me
            If Not _shown.Contains(it) Then _shown.Add(it)
            Dim v As Control = it.CreateView()
            v.Enabled = it.Enabled
            v.Margin = New Padding(1)
            _tip.SetToolTip(v, it.Hint)
            For Each ch As Control In v.Controls
                _tip.SetToolTip(ch, it.Hint)
            Next
            it.Views.Add(v)
            parent.Controls.Add(v)
            Return v
        End Function

        Private Sub ClearViews(parent As Control)
            While parent.Controls.Count > 0
                parent.Controls(0).Dispose()
            End While
        End Sub

        ''' <summary>
        ''' Each item link becomes its own WinForms control, and all of them are disposed and
        ''' created again on each change, while the DevExpress ribbon paints its items itself
        ''' without child controls.
        ''' </summary>
        Private Sub Rebuild()
            _pending = False
            For Each it In _shown
                it.Views.Clear()
            Next
            _shown.Clear()
            _tip.RemoveAll()
            ClearViews(_tabs) : ClearViews(_headerLinks) : ClearViews(_body)
            If _selected Is Nothing OrElse Not Pages.Contains(_selected) Then _selected = Pages.FirstOrDefault()
            _header.Height = Font.Height + 16
            For Each l In Toolbar.ItemLinks.Links
                AddView(l.Key, _tabs)
            Next
            For Each p In Pages
                p.Owner = Me
                Dim t As CheckBox = NewCheckButton(p Is _selected)
                t.Text = p.Text : t.AutoSize = True : t.Margin = New Padding(1)
                Dim pg As RibbonPage = p
                AddHandler t.Click, Sub()
                                        _selected = pg
                                        Relayout()
                                    End Sub
                _tabs.Controls.Add(t)
            Next
            For Each l In PageHeaderItemLinks.Links
                AddView(l.Key, _headerLinks)
            Next
            If _selected Is Nothing Then Return
            Dim x As Integer = 2
            _builtHeight = Height
            Dim h As Integer = Math.Max(ClientSize.Height - _header.Height - 2, Font.Height * 3)
            For Each g In _selected.Groups
                g.Owner = Me
                g.View = Nothing
                If Not g.Visible Then Continue For
                Dim gb As New GroupBox With {.Text = g.Text, .Enabled = g.Enabled, .Location = New Point(x, 0), .Height = h}
                _body.Controls.Add(gb)
                g.View = gb
                ' item links in columns from top to bottom; a link that begins a group starts a new column
                Dim top As Integer = Font.Height + 4
                Dim cx As Integer = 6, cy As Integer = top, colW As Integer = 0
                For Each l In g.ItemLinks.Links
                    Dim v = AddView(l.Key, gb)
                    If cy > top AndAlso (l.Value OrElse cy + v.Height > h - 4) Then
                        cx += colW + 8 : cy = top : colW = 0
                    End If
                    v.Location = New Point(cx, cy)
                    cy += v.Height + 2
                    colW = Math.Max(colW, v.Width)
                Next
                gb.Width = Math.Max(cx + colW + 6, TextRenderer.MeasureText(g.Text, gb.Font).Width + 16)
                x += gb.Width + 4
            Next
        End Sub

        ' Writes the selected page and the order and visibility of the pages' groups.
        Public Sub SaveLayoutToXml(xmlFile As String)
            ' The file holds only this Ribbon/Page/Group tree, while DevExpress writes its layouts
            ' through its own serializer under an XtraSerializer root; RestoreLayoutFromXml below
            ' leaves the ribbon unchanged for any root other than Ribbon.
            Dim d As New XmlDocument
            Dim root = DirectCast(d.AppendChild(d.CreateElement("Ribbon")), XmlElement)
            root.SetAttribute("SelectedPage", If(_selected Is Nothing, "", _selected.Name))
            For Each p In Pages
                Dim pe = DirectCast(root.AppendChild(d.CreateElement("Page")), XmlElement)
                pe.SetAttribute("Name", p.Name)
                For Each g In p.Groups
                    Dim ge = DirectCast(pe.AppendChild(d.CreateElement("Group")), XmlElement)
                    ge.SetAttribute("Name", g.Name)
                    ge.SetAttribute("Visible", g.Visible.ToString())
                Next
            Next
            d.Save(xmlFile)
        End Sub

        Public Sub RestoreLayoutFromXml(xmlFile As String)
            Dim d As New XmlDocument
            d.Load(xmlFile)
            Dim root = d.DocumentElement
            If root Is Nothing OrElse root.Name <> "Ribbon" Then Return
            For Each pe As XmlElement In root.SelectNodes("Page")
                Dim p = Pages.FirstOrDefault(Function(x) x.Name = pe.GetAttribute("Name"))
                If p Is Nothing Then Continue For
                Dim n As Integer = 0
                For Each ge As XmlElement In pe.SelectNodes("Group")
                    Dim g = p.Groups.FirstOrDefault(Function(x) x.Name = ge.GetAttribute("Name"))
                    If g Is Nothing Then Continue For
                    g.Visible = ge.GetAttribute("Visible") <> "False"
                    p.Groups.Remove(g)
                    p.Groups.Insert(n, g)
                    n += 1
                Next
            Next
            Dim sel = Pages.FirstOrDefault(Function(x) x.Name = root.GetAttribute("SelectedPage"))
            If sel IsNot Nothing Then _selected = sel
            Relayout()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' The ribbon's items; adding one makes the ribbon its owner.
    Public Class RibbonBarItems
        Inherits List(Of BarItem)
        Private ReadOnly _ribbon As RibbonControl
        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub
        Public Shadows Sub AddRange(items As IEnumerable(Of BarItem))
            For Each it In items
                it.Owner = _ribbon
                Add(it)
            Next
        End Sub
    End Class

    ' Settings of the skin gallery (plain).
    Public Class InRibbonGallery
        Public Property AllowHoverImages As Boolean
        Public ReadOnly Property Appearance As New GalleryAppearances
        Public Property ColumnCount As Integer
        Public Property FixedHoverImageSize As Boolean = True
        Public Property ImageSize As Size
        Public Property ItemImageLocation As Locations
        Public Property RowCount As Integer
    End Class
    Public Class GalleryAppearances
        Public ReadOnly Property ItemCaptionAppearance As New StateAppearances
    End Class
    Public Class StateAppearances
        Public ReadOnly Property Normal As New AppearanceObject
    End Class

End Namespace
