' Stand-in for the DevExpress WinForms library: DevExpress.XtraTreeList.TreeList (unbound tree list control).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.StyleFormatConditions

Namespace DevExpress.XtraTreeList

    ''' <summary>
    ''' Imitates the DevExpress TreeList in unbound mode only: nodes live in an in-memory tree built
    ''' with AppendNode, and there is no data source to bind. Header, rows, expand boxes, images and
    ''' the focus rectangle are drawn with GDI and TextRenderer in fixed system colors and pixel
    ''' sizes, not with skins. Cells are edited with ordinary WinForms controls laid over the cell
    ''' inside a Panel, not with the editors the repository items would create. Painting, scrolling,
    ''' hit-testing and keyboard moves all work from one list of displayed rows, so row and column
    ''' positions can differ from the real control's layout.
    ''' </summary>
    Public Class TreeList
        Inherits Control
        Implements ISupportInitialize

        Private nextId, _top, unboundLoad, cellEventDepth As Integer
        Private _focused As TreeListNode
        Private ReadOnly vScroll As New VScrollBar With {.Dock = DockStyle.Right, .SmallChange = 1}
        Private ReadOnly hScroll As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False, .SmallChange = 20}
        Private ReadOnly headerTip As New ToolTip
        Private headerTipText As String = ""
        Private scrolling As Boolean
        Private resizeCol As TreeListColumn, resizeX, resizeW As Integer
        Private edit As EditSession

        Public Sub New()
            Columns = New TreeListColumnCollection(Me)
            Selection = New TreeListMultiSelection(Me)
            NodesIterator = New TreeListNodesIterator(Me)
            OptionsBehavior = New TreeListOptionsBehavior(Me)
            ViewInfo = New ViewInfo.TreeListViewInfo(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            Controls.Add(vScroll) : Controls.Add(hScroll)
            AddHandler vScroll.ValueChanged, Sub()
                If Not scrolling Then CommitEditor() : TopVisibleNodeIndex = vScroll.Value
            End Sub
            AddHandler hScroll.ValueChanged, Sub()
                CommitEditor() : Invalidate()
            End Sub
        End Sub

        Public Event NodeCellStyle(sender As Object, e As GetCustomNodeCellStyleEventArgs)
        Public Event CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        Public Event BeforeFocusNode(sender As Object, e As BeforeFocusNodeEventArgs)
        Public Event AfterFocusNode(sender As Object, e As NodeEventArgs)
        Public Event FilterNode(sender As Object, e As FilterNodeEventArgs)
        Public Event SelectionChanged As EventHandler
        Public Event SelectImageClick(sender As Object, e As NodeClickEventArgs)

        Public ReadOnly Property Columns As TreeListColumnCollection
        Public ReadOnly Property Selection As TreeListMultiSelection
        Public ReadOnly Property NodesIterator As TreeListNodesIterator
        Public ReadOnly Property OptionsBehavior As TreeListOptionsBehavior
        Public ReadOnly Property ViewInfo As ViewInfo.TreeListViewInfo
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        ''' <summary>
        ''' Nothing in this class reads OptionsFilter, OptionsFind, OptionsLayout, OptionsMenu or
        ''' OptionsView. The real control uses them for filtering modes, the find panel, the parts a
        ''' layout saves, context menus, grid lines and the indicator, so setting them here changes
        ''' nothing.
        ''' </summary>
        Public ReadOnly Property OptionsFilter As New TreeListOptionsFilter
        Public ReadOnly Property OptionsFind As New TreeListOptionsFind
        Public ReadOnly Property OptionsLayout As New TreeListOptionsLayout
        Public ReadOnly Property OptionsMenu As New TreeListOptionsMenu
        Public ReadOnly Property OptionsSelection As New TreeListOptionsSelection
        Public ReadOnly Property OptionsView As New TreeListOptionsView
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        ''' <summary>
        ''' This is a plain list that OnPaint never consults. The real control applies the
        ''' appearance of matching format conditions to cells; here only NodeCellStyle handlers and
        ''' column alignment and wrap settings affect how a cell is drawn.
        ''' </summary>
        Public ReadOnly Property FormatConditions As New List(Of StyleFormatCondition)
        ''' <summary>
        ''' Each control gets its own UserLookAndFeel, which is not linked to
        ''' UserLookAndFeel.Default and which painting ignores. The real control follows the default
        ''' look and feel unless told otherwise, and paints with that skin.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public Property CustomizationFormBounds As Rectangle
        Public Property VertScrollVisibility As ScrollVisibility = ScrollVisibility.Auto
        ''' <summary>
        ''' StateImageList is stored but never drawn, and the same holds for ColumnsImageList. The
        ''' real control shows state images beside nodes and shows images in column headers; only
        ''' SelectImageList is painted here.
        ''' </summary>
        Public Property StateImageList As Object
        Public Property ColumnsImageList As Object
        Private _focusedCol As TreeListColumn
        ' The column of the focused cell (at first the first visible column).
        Public Property FocusedColumn As TreeListColumn
            Get
                Return If(_focusedCol, Columns.VisibleColumns.FirstOrDefault())
            End Get
            Set(value As TreeListColumn)
                ' Setting the column raises no event here, whereas the real control raises
                ' FocusedColumnChanged.
                _focusedCol = value : Invalidate()
            End Set
        End Property
        Public Property SelectImageList As Object
        Public ReadOnly Property Nodes As New TreeListNodes

        ''' <summary>
        ''' BeginInit and EndInit do nothing here, so nothing is deferred while a designer
        ''' initializes the control, unlike the real TreeList.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Nodes and values"
        Public Function AppendNode(nodeData As Object, parentNode As TreeListNode) As TreeListNode
            Dim n As New TreeListNode(Me, parentNode, nextId, TryCast(nodeData, Object()))
            nextId += 1
            Dim owner = If(parentNode Is Nothing, Nodes, parentNode.Nodes)
            owner.List.Add(n)
            Invalidate()
            Return n
        End Function

        Public Sub BeginUnboundLoad()
            unboundLoad += 1
        End Sub
        Public Sub EndUnboundLoad()
            unboundLoad = Math.Max(0, unboundLoad - 1) : Invalidate()
        End Sub
        ''' <summary>
        ''' LockReloadNodes does nothing, and UnlockReloadNodes only repaints. In the real control
        ''' the pair suspends and then resumes rebuilding nodes from the data source, which this
        ''' stub does not have.
        ''' </summary>
        Public Sub LockReloadNodes()
        End Sub
        Public Sub UnlockReloadNodes()
            Invalidate()
        End Sub

        Friend Function ColumnIndex(columnID As Object) As Integer
            If columnID Is Nothing Then Return -1
            If TypeOf columnID Is TreeListColumn Then Return DirectCast(columnID, TreeListColumn).AbsoluteIndex
            If TypeOf columnID Is String Then
                Dim c = Columns(CStr(columnID))
                Return If(c Is Nothing, -1, c.AbsoluteIndex)
            End If
            Return CInt(columnID)
        End Function

        ' CellValueChanged: not between Begin/EndUnboundLoad, not for code inside a CellValueChanged handler.
        Friend Sub SetCellValue(node As TreeListNode, index As Integer, value As Object, byUser As Boolean)
            Dim old = node.PutValue(index, value)
            Invalidate()
            If (Not byUser AndAlso SameValue(old, value)) OrElse unboundLoad > 0 Then Return
            If Not byUser AndAlso cellEventDepth > 0 Then Return
            cellEventDepth += 1
            Try
                RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(node, Columns(index), value))
            Finally
                cellEventDepth -= 1
            End Try
        End Sub

        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            If a Is Nothing OrElse IsDBNull(a) Then a = ""
            If b Is Nothing OrElse IsDBNull(b) Then b = ""
            If a.GetType() Is b.GetType() Then Return a.Equals(b)
            If TypeOf a IsNot String AndAlso TypeOf b IsNot String AndAlso IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a) = CDbl(b)
            Return a.ToString() = b.ToString()
        End Function

        ' Pre-order walk (parent before children) that tolerates nodes appended on the way; f returns True to stop.
        Friend Function Visit(nodes As TreeListNodes, f As Func(Of TreeListNode, Boolean)) As Boolean
            Dim i = 0
            While i < nodes.List.Count
                Dim n = nodes.List(i)
                If f(n) OrElse Visit(n.Nodes, f) Then Return True
                i += 1
            End While
            Return False
        End Function

        Public Function FindNode(match As Predicate(Of TreeListNode)) As TreeListNode
            Dim found As TreeListNode = Nothing
            Visit(Nodes, Function(n)
                If match(n) Then found = n : Return True
                Return False
            End Function)
            Return found
        End Function
        Public Sub ExpandAll()
            SetExpanded(True)
        End Sub
        Public Sub CollapseAll()
            SetExpanded(False)
        End Sub
        Private Sub SetExpanded(value As Boolean)
            Visit(Nodes, Function(n)
                n.Expanded = value : Return False
            End Function)
        End Sub

        ''' <summary>
        ''' Any node whose FilterNode event is left unhandled is simply made visible again, and no
        ''' filter criteria are evaluated. The real control applies its own active filter to nodes
        ''' the handler does not decide.
        ''' </summary>
        Friend Sub FilterNodes()
            Visit(Nodes, Function(n)
                If Not OptionsBehavior.EnableFiltering Then Return True
                Dim e As New FilterNodeEventArgs(n)
                RaiseEvent FilterNode(Me, e)
                If Not e.Handled Then n.Visible = True
                Return False
            End Function)
            Invalidate()
        End Sub

        Friend Sub SelectionChangedCore()
            Invalidate()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        ' Displayed rows: visible nodes whose parents are all visible and expanded.
        Private Function Rows() As List(Of TreeListNode)
            Dim list As New List(Of TreeListNode)
            AddRows(Nodes, list)
            Return list
        End Function
        Private Sub AddRows(nodes As TreeListNodes, list As List(Of TreeListNode))
            For Each n In nodes.List
                If n.Visible Then
                    list.Add(n)
                    If n.Expanded Then AddRows(n.Nodes, list)
                End If
            Next
        End Sub

        Public ReadOnly Property VisibleNodesCount As Integer
            Get
                Return Rows().Count
            End Get
        End Property

        Public Property TopVisibleNodeIndex As Integer
            Get
                Return _top
            End Get
            Set(value As Integer)
                Dim v = Math.Max(0, Math.Min(value, VisibleNodesCount - PageRows))
                If v <> _top Then CommitEditor() : _top = v : Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Only BeforeFocusNode and AfterFocusNode are raised. This stub declares no
        ''' FocusedNodeChanged event, which the real control raises after focus moves.
        ''' </summary>
        Public Property FocusedNode As TreeListNode
            Get
                Return _focused
            End Get
            Set(value As TreeListNode)
                If value Is _focused Then Return
                CommitEditor()
                If value IsNot Nothing Then
                    Dim e As New BeforeFocusNodeEventArgs(_focused, value)
                    RaiseEvent BeforeFocusNode(Me, e)
                    If Not e.CanFocus Then Return
                End If
                _focused = value
                Invalidate()
                If value Is Nothing Then Return
                Dim r = Rows().IndexOf(value)
                If r >= 0 AndAlso r < _top Then TopVisibleNodeIndex = r
                If r >= _top + PageRows Then TopVisibleNodeIndex = r - PageRows + 1
                RaiseEvent AfterFocusNode(Me, New NodeEventArgs(value))
            End Set
        End Property
#End Region

#Region "Appearance and layout"
        ' Raises NodeCellStyle for the cell with the given appearance and returns it (Tools.GetCellAppearance calls it by name).
        Friend Function InternalGetCustomNodeCellStyle(column As TreeListColumn, node As TreeListNode, appearance As AppearanceObject) As AppearanceObject
            RaiseEvent NodeCellStyle(Me, New GetCustomNodeCellStyleEventArgs(node, column, appearance))
            Return appearance
        End Function

        Private ReadOnly Property ImageSize As Size
            Get
                If TypeOf SelectImageList Is ImageCollection Then Return DirectCast(SelectImageList, ImageCollection).ImageSize
                If TypeOf SelectImageList Is ImageList Then Return DirectCast(SelectImageList, ImageList).ImageSize
                Return Size.Empty
            End Get
        End Property
        Private Function GetImage(index As Integer) As Image
            If TypeOf SelectImageList Is ImageCollection Then Return DirectCast(SelectImageList, ImageCollection).Images(index)
            Dim il = TryCast(SelectImageList, ImageList)
            If il IsNot Nothing AndAlso index < il.Images.Count Then Return il.Images(index)
            Return Nothing
        End Function

        Private ReadOnly Property RowHeight As Integer
            Get
                Return Math.Max(Font.Height + 6, ImageSize.Height + 2)
            End Get
        End Property
        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return Font.Height * 2 + 8
            End Get
        End Property
        Private Const Indent As Integer = 18
        Private ReadOnly Property PageRows As Integer
            Get
                Return Math.Max(1, (ClientSize.Height - HeaderHeight - If(hScroll.Visible, hScroll.Height, 0)) \ RowHeight)
            End Get
        End Property
        Private ReadOnly Property DataWidth As Integer
            Get
                Return ClientSize.Width - If(vScroll.Visible, vScroll.Width, 0)
            End Get
        End Property

        ' Left edge of each visible column (in visible order) after horizontal scrolling.
        Private Function ColumnLefts(vis As List(Of TreeListColumn)) As List(Of Integer)
            Dim xs As New List(Of Integer), x = -If(hScroll.Visible, hScroll.Value, 0)
            For Each c In vis
                xs.Add(x) : x += c.Width
            Next
            Return xs
        End Function

        Public Function CalcHitInfo(pt As Point) As TreeListHitInfo
            Dim hi As New TreeListHitInfo With {.MousePoint = pt, .HitInfoType = HitInfoType.None}
            If pt.X >= DataWidth OrElse pt.Y < 0 OrElse pt.X < 0 Then Return hi
            Dim vis = Columns.VisibleColumns, xs = ColumnLefts(vis)
            For i = 0 To vis.Count - 1
                If pt.X >= xs(i) AndAlso pt.X < xs(i) + vis(i).Width Then hi.Column = vis(i)
            Next
            If pt.Y < HeaderHeight Then
                hi.HitInfoType = If(hi.Column Is Nothing, HitInfoType.None, HitInfoType.Column)
                Return hi
            End If
            Dim rows = Me.Rows(), r = _top + (pt.Y - HeaderHeight) \ RowHeight
            If r >= rows.Count OrElse hi.Column Is Nothing Then hi.HitInfoType = HitInfoType.Empty : Return hi
            hi.Node = rows(r)
            hi.HitInfoType = HitInfoType.Cell
            If hi.Column Is vis(0) Then
                Dim dx = pt.X - xs(0), lv = hi.Node.Level * Indent
                If dx < lv Then
                    hi.HitInfoType = HitInfoType.Empty
                ElseIf dx < lv + Indent Then
                    hi.HitInfoType = If(hi.Node.HasChildren, HitInfoType.Button, HitInfoType.Empty)
                ElseIf SelectImageList IsNot Nothing AndAlso dx < lv + Indent + ImageSize.Width + 2 Then
                    hi.HitInfoType = HitInfoType.SelectImage
                End If
            End If
            Return hi
        End Function

        Private Function CellBounds(node As TreeListNode, col As TreeListColumn) As Rectangle
            Dim vis = Columns.VisibleColumns, xs = ColumnLefts(vis), i = vis.IndexOf(col)
            Dim r = Rows().IndexOf(node) - _top
            If i < 0 OrElse r < 0 OrElse r >= PageRows Then Return Rectangle.Empty
            Dim rc As New Rectangle(xs(i), HeaderHeight + r * RowHeight, col.Width, RowHeight)
            If i = 0 Then
                Dim t = node.Level * Indent + Indent + If(SelectImageList Is Nothing, 0, ImageSize.Width + 2)
                rc.X += t : rc.Width -= t
            End If
            Return rc
        End Function

        Private Function DisplayText(node As TreeListNode, col As TreeListColumn) As String
            Dim v = node.GetValue(col.AbsoluteIndex)
            Dim icb = TryCast(col.ColumnEdit, RepositoryItemImageComboBox)
            If icb IsNot Nothing Then
                Dim it = icb.Items.FirstOrDefault(Function(x) SameValue(x.Value, v))
                If it IsNot Nothing Then Return it.Description
            End If
            Dim fmt = col.Format
            If fmt.FormatType = FormatType.None AndAlso col.ColumnEdit IsNot Nothing Then fmt = col.ColumnEdit.DisplayFormat
            Dim s = fmt.GetDisplayText(v)
            If TypeOf col.ColumnEdit Is RepositoryItemMemoExEdit Then s = s.Split(ControlChars.Cr, ControlChars.Lf)(0)
            Return s
        End Function

        Private Shared Function ToBool(v As Object) As Boolean
            Try
                Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Not "".Equals(v) AndAlso CBool(v)
            Catch
                Return False
            End Try
        End Function

        Private Sub UpdateScrollBars(rowCount As Integer)
            scrolling = True
            Dim total = Columns.VisibleColumns.Sum(Function(c) c.Width)
            Dim showV = VertScrollVisibility = ScrollVisibility.Always OrElse (VertScrollVisibility = ScrollVisibility.Auto AndAlso rowCount > PageRows)
            If vScroll.Visible <> showV Then vScroll.Visible = showV
            If hScroll.Visible <> (total > DataWidth) Then hScroll.Visible = total > DataWidth
            _top = Math.Max(0, Math.Min(_top, rowCount - PageRows))
            vScroll.Enabled = rowCount > PageRows
            vScroll.LargeChange = PageRows
            vScroll.Maximum = Math.Max(0, rowCount - 1)
            vScroll.Value = _top
            hScroll.LargeChange = Math.Max(1, DataWidth)
            hScroll.Maximum = Math.Max(0, total)
            If hScroll.Value > Math.Max(0, total - DataWidth) Then hScroll.Value = Math.Max(0, total - DataWidth)
            scrolling = False
        End Sub

        Private Shared Function TextFlags(a As AppearanceObject) As TextFormatFlags
            Dim f = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            Select Case a.TextOptions.HAlignment
                Case HorzAlignment.Far : f = f Or TextFormatFlags.Right
                Case HorzAlignment.Center : f = f Or TextFormatFlags.HorizontalCenter
            End Select
            Return f Or If(a.TextOptions.WordWrap = WordWrap.Wrap, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine)
        End Function

        Private Shared paintErrorShown As Boolean

        ''' <summary>
        ''' Everything is painted by hand: system-colored headers, Gainsboro grid lines, a 9-pixel
        ''' plus/minus box, and a translucent Highlight fill laid over selected rows (alpha 70) and
        ''' the focused row (alpha 35). No skin, indicator column or Appearance objects beyond
        ''' HeaderPanel come into play, unlike the real control's painting.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, rows = Me.Rows()
            UpdateScrollBars(rows.Count)
            g.Clear(BackColor)
            Dim vis = Columns.VisibleColumns, xs = ColumnLefts(vis), rh = RowHeight, hh = HeaderHeight, fc = FocusedColumn
            g.SetClip(New Rectangle(0, 0, DataWidth, ClientSize.Height - If(hScroll.Visible, hScroll.Height, 0)))
            For i = 0 To vis.Count - 1
                Dim c = vis(i), rc As New Rectangle(xs(i), 0, c.Width, hh)
                g.FillRectangle(SystemBrushes.Control, rc)
                g.DrawRectangle(SystemPens.ControlDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                Dim a = If(c.AppearanceHeader.Options.UseTextOptions, c.AppearanceHeader, Appearance.HeaderPanel)
                Dim f = If(c.AppearanceHeader.Options.UseFont AndAlso c.AppearanceHeader.Font IsNot Nothing, c.AppearanceHeader.Font, Font)
                rc.Inflate(-3, 0)
                TextRenderer.DrawText(g, c.Caption, f, rc, SystemColors.ControlText, (TextFlags(a) And Not TextFormatFlags.SingleLine) Or TextFormatFlags.WordBreak)
            Next
            For r = _top To Math.Min(rows.Count - 1, _top + PageRows)
                Dim node = rows(r), y = hh + (r - _top) * rh
                For i = 0 To vis.Count - 1
                    Dim c = vis(i), rc As New Rectangle(xs(i), y, c.Width, rh)
                    If rc.Right < 0 OrElse rc.Left > DataWidth Then Continue For
                    Dim a = New AppearanceObject With {.BackColor = BackColor, .ForeColor = ForeColor, .Font = Font}
                    If c.AppearanceCell.Options.UseTextOptions Then a.TextOptions.HAlignment = c.AppearanceCell.TextOptions.HAlignment : a.TextOptions.WordWrap = c.AppearanceCell.TextOptions.WordWrap
                    Try
                        a = InternalGetCustomNodeCellStyle(c, node, a)
                    Catch ex As Exception
                        If Not paintErrorShown Then paintErrorShown = True : Console.Error.WriteLine("NodeCellStyle: " & ex.ToString())
                    End Try
                    Using b As New SolidBrush(If(a.BackColor.IsEmpty, BackColor, a.BackColor))
                        g.FillRectangle(b, rc)
                    End Using
                    If i = 0 Then
                        Dim x = rc.X + node.Level * Indent
                        If node.HasChildren Then
                            Dim bx As New Rectangle(x + 4, y + rh \ 2 - 5, 9, 9)
                            g.FillRectangle(Brushes.White, bx) : g.DrawRectangle(Pens.Gray, bx)
                            g.DrawLine(Pens.Black, bx.X + 2, bx.Y + 4, bx.X + 7, bx.Y + 4)
                            If Not node.Expanded Then g.DrawLine(Pens.Black, bx.X + 4, bx.Y + 2, bx.X + 4, bx.Y + 7)
                        End If
                        x += Indent
                        If SelectImageList IsNot Nothing Then
                            Dim idx = If(node Is _focused, node.SelectImageIndex, node.ImageIndex), sz = ImageSize
                            Dim ir As New Rectangle(x, y + (rh - sz.Height) \ 2, sz.Width, sz.Height)
                            If idx >= 0 Then
                                Dim img = GetImage(idx)
                                If img IsNot Nothing Then
                                    g.DrawImage(img, ir)
                                Else
                                    g.DrawRectangle(Pens.DimGray, ir.X + 1, ir.Y + 1, ir.Width - 3, ir.Height - 3)
                                End If
                            End If
                            x += sz.Width + 2
                        End If
                        rc = New Rectangle(x, y, rc.Right - x, rh)
                    End If
                    If TypeOf c.ColumnEdit Is RepositoryItemCheckEdit Then
                        ControlPaint.DrawCheckBox(g, rc.X + (rc.Width - 13) \ 2, y + (rh - 13) \ 2, 13, 13,
                                                  If(ToBool(node.GetValue(c.AbsoluteIndex)), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                    Else
                        Dim tr = Rectangle.Inflate(rc, -3, 0)
                        TextRenderer.DrawText(g, DisplayText(node, c), If(a.Font, Font), tr, If(a.ForeColor.IsEmpty, ForeColor, a.ForeColor), TextFlags(a))
                    End If
                    g.DrawLine(Pens.Gainsboro, xs(i) + c.Width - 1, y, xs(i) + c.Width - 1, y + rh - 1)
                    If node Is _focused AndAlso c Is fc Then ControlPaint.DrawFocusRectangle(g, New Rectangle(xs(i), y, c.Width, rh))
                Next
                Dim full As New Rectangle(0, y, DataWidth, rh)
                If node.Selected OrElse node Is _focused Then
                    Using b As New SolidBrush(Color.FromArgb(If(node.Selected, 70, 35), SystemColors.Highlight))
                        g.FillRectangle(b, full)
                    End Using
                End If
                g.DrawLine(Pens.Gainsboro, 0, y + rh - 1, DataWidth, y + rh - 1)
            Next
        End Sub
#End Region

#Region "Mouse and keyboard"
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            CommitEditor()
            Focus()
            If e.Button = MouseButtons.Left AndAlso e.Y < HeaderHeight Then
                Dim vis = Columns.VisibleColumns, xs = ColumnLefts(vis)
                For i = 0 To vis.Count - 1
                    If Math.Abs(e.X - (xs(i) + vis(i).Width)) <= 3 Then resizeCol = vis(i) : resizeX = e.X : resizeW = vis(i).Width
                Next
            End If
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse resizeCol IsNot Nothing Then Return
            Dim hi = CalcHitInfo(e.Location), n = hi.Node
            Select Case hi.HitInfoType
                Case HitInfoType.Button
                    n.Expanded = Not n.Expanded
                Case HitInfoType.SelectImage, HitInfoType.Cell
                    FocusedColumn = hi.Column
                    FocusedNode = n
                    If FocusedNode IsNot n Then Return
                    If (ModifierKeys And Keys.Control) <> 0 AndAlso OptionsSelection.MultiSelect Then n.Selected = Not n.Selected Else Selection.Set(n)
                    If hi.HitInfoType = HitInfoType.SelectImage Then
                        RaiseEvent SelectImageClick(Me, New NodeClickEventArgs(n))
                    Else
                        ShowEditor(n, hi.Column, True)
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If resizeCol IsNot Nothing Then
                resizeCol.Width = Math.Max(resizeCol.MinWidth, resizeW + e.X - resizeX)
            ElseIf e.Y < HeaderHeight Then
                Dim hi = CalcHitInfo(e.Location)
                Dim t = If(hi.Column Is Nothing, "", hi.Column.ToolTip)
                If t <> headerTipText Then headerTipText = t : headerTip.SetToolTip(Me, t)
            ElseIf headerTipText <> "" Then
                headerTipText = "" : headerTip.SetToolTip(Me, "")
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            resizeCol = Nothing
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            TopVisibleNodeIndex -= Math.Sign(e.Delta) * 3
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim rows = Me.Rows(), r = rows.IndexOf(_focused), n = _focused
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.PageUp : r -= PageRows
                Case Keys.PageDown : r += PageRows
                Case Keys.Home : r = 0
                Case Keys.End : r = rows.Count - 1
                Case Keys.Left, Keys.Right
                    If n IsNot Nothing Then n.Expanded = e.KeyCode = Keys.Right
                    Return
                Case Keys.Enter, Keys.F2
                    ShowEditor(n, FocusedColumn, False)
                    Return
                Case Else
                    Return
            End Select
            If rows.Count = 0 Then Return
            n = rows(Math.Max(0, Math.Min(r, rows.Count - 1)))
            FocusedNode = n
            If FocusedNode Is n Then Selection.Set(n)
        End Sub
#End Region

#Region "In-place editors"
        Private Class EditSession
            Public Node As TreeListNode, Column As TreeListColumn, Host As Panel, Start As String
            Public Text As Func(Of String), Value As Func(Of Object)
        End Class

        ' Opens the column's editor (ColumnEdit) over the cell when the column allows editing.
        Private Sub ShowEditor(node As TreeListNode, col As TreeListColumn, byMouse As Boolean)
            If node Is Nothing OrElse col Is Nothing OrElse Not col.OptionsColumn.AllowEdit OrElse col.OptionsColumn.ReadOnly Then Return
            Dim rc = CellBounds(node, col)
            If rc.IsEmpty Then Return
            Dim v = node.GetValue(col.AbsoluteIndex), ri = col.ColumnEdit
            Dim s As New EditSession With {.Node = node, .Column = col, .Host = New Panel With {.Bounds = rc, .BackColor = SystemColors.Window}}
            Dim ctl As Control
            If TypeOf ri Is RepositoryItemCheckEdit Then
                Dim cb As New CheckBox With {.Checked = ToBool(v), .CheckAlign = ContentAlignment.MiddleCenter, .Dock = DockStyle.Fill}
                s.Start = cb.Checked.ToString()
                If byMouse Then cb.Checked = Not cb.Checked
                s.Text = Function() cb.Checked.ToString() : s.Value = Function() cb.Checked
                ctl = cb
            ElseIf TypeOf ri Is RepositoryItemImageComboBox Then
                Dim items = DirectCast(ri, RepositoryItemImageComboBox).Items
                Dim cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
                cmb.Items.AddRange(items.Select(Function(x) CObj(x.Description)).ToArray())
                cmb.SelectedIndex = items.FindIndex(Function(x) SameValue(x.Value, v))
                s.Start = cmb.Text
                s.Text = Function() cmb.Text
                s.Value = Function() If(cmb.SelectedIndex >= 0, items(cmb.SelectedIndex).Value, v)
                If DirectCast(ri, RepositoryItemImageComboBox).ImmediatePopup Then BeginInvoke(New Action(Sub() If cmb.IsHandleCreated AndAlso cmb.Focused Then cmb.DroppedDown = True))
                ctl = cmb
            Else
                Dim tb As New TextBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .Font = Font}
                Dim fmt = If(col.Format.FormatType <> FormatType.None, col.Format, If(ri IsNot Nothing, ri.EditFormat, col.Format))
                ctl = tb
                If TypeOf ri Is RepositoryItemDateEdit Then
                    Dim mask = DirectCast(ri, RepositoryItemDateEdit).Mask.EditMask
                    If mask = "" Then mask = If(col.Format.FormatString <> "", col.Format.FormatString, "g")
                    tb.Text = If(TypeOf v Is Date, CDate(v).ToString(mask), If(v, "").ToString())
                    s.Value = Function() ParseDate(tb.Text, mask, v)
                    AddDatePopup(DirectCast(ri, RepositoryItemDateEdit), s, tb, mask)
                ElseIf TypeOf ri Is RepositoryItemSpinEdit Then
                    Dim sp = DirectCast(ri, RepositoryItemSpinEdit)
                    tb.Text = fmt.GetDisplayText(v) : tb.TextAlign = HorizontalAlignment.Right
                    s.Value = Function() ParseNumber(tb.Text, sp, v)
                    AddHandler tb.KeyDown, Sub(o, k)
                        If k.KeyCode <> Keys.Up AndAlso k.KeyCode <> Keys.Down Then Return
                        Dim d = ParseNumber(tb.Text, sp, 0D)
                        If TypeOf d Is Decimal Then tb.Text = fmt.GetDisplayText(ParseNumber(CStr(CDec(d) + If(k.KeyCode = Keys.Up, 1, -1)), sp, d))
                        k.Handled = True
                    End Sub
                ElseIf TypeOf ri Is RepositoryItemMemoExEdit Then
                    tb.Multiline = True : tb.ScrollBars = ScrollBars.Vertical : tb.BorderStyle = BorderStyle.FixedSingle
                    tb.Text = If(v, "").ToString().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                    s.Host.Height = Math.Min(RowHeight * 4, Math.Max(RowHeight, ClientSize.Height - rc.Y))
                    s.Value = Function() tb.Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
                Else
                    tb.Text = fmt.GetDisplayText(v)
                    s.Value = Function() tb.Text
                End If
                s.Start = tb.Text
                s.Text = Function() tb.Text
                tb.SelectAll()
            End If
            AddHandler ctl.PreviewKeyDown, Sub(o, k)
                If k.KeyCode = Keys.Enter OrElse k.KeyCode = Keys.Escape OrElse k.KeyCode = Keys.Tab Then k.IsInputKey = True
            End Sub
            AddHandler ctl.KeyDown, Sub(o, k)
                If k.KeyCode = Keys.Enter AndAlso k.Control AndAlso TypeOf ctl Is TextBox AndAlso DirectCast(ctl, TextBox).Multiline Then
                    DirectCast(ctl, TextBox).SelectedText = vbCrLf
                ElseIf k.KeyCode = Keys.Enter OrElse k.KeyCode = Keys.Tab Then
                    CommitEditor()
                ElseIf k.KeyCode = Keys.Escape Then
                    CancelEditor()
                Else
                    Return
                End If
                k.Handled = True : k.SuppressKeyPress = True
            End Sub
            AddHandler s.Host.Leave, Sub() BeginInvoke(New Action(Sub() If edit Is s AndAlso Not s.Host.ContainsFocus Then CommitEditor()))
            If ctl.Parent Is Nothing Then s.Host.Controls.Add(ctl)
            edit = s
            Controls.Add(s.Host)
            s.Host.BringToFront()
            ctl.Focus()
        End Sub

        ' Date editor's popup: a calendar under the text box; closing it raises the item's Closed event.
        Private Sub AddDatePopup(ri As RepositoryItemDateEdit, s As EditSession, tb As TextBox, mask As String)
            Dim cal As New MonthCalendar With {.MaxSelectionCount = 1, .ShowWeekNumbers = ri.ShowWeekNumbers, .Visible = False}
            Dim btn As New Button With {.Text = "▾", .Width = 18, .Dock = DockStyle.Right, .TabStop = False, .FlatStyle = FlatStyle.Flat}
            Dim rowH = s.Host.Height, tbRow As New Panel With {.Dock = DockStyle.Top, .Height = rowH}
            Dim closePopup = Sub()
                If Not cal.Visible Then Return
                cal.Visible = False : s.Host.Height = rowH : tb.Focus()
                ri.RaiseClosed(s.Host)
            End Sub
            Dim openPopup = Sub()
                Dim d = ParseDate(tb.Text, mask, Nothing)
                If TypeOf d Is Date Then cal.SetDate(CDate(d))
                cal.Location = New Point(0, rowH) : cal.Visible = True
                s.Host.Height = rowH + cal.Height : s.Host.Width = Math.Max(s.Host.Width, cal.Width)
                If s.Host.Bottom > ClientSize.Height Then s.Host.Top = Math.Max(0, ClientSize.Height - s.Host.Height)
                cal.Focus()
            End Sub
            AddHandler btn.Click, Sub() If cal.Visible Then closePopup() Else openPopup()
            AddHandler tb.KeyDown, Sub(o, k)
                If k.KeyCode = Keys.F4 OrElse (k.Alt AndAlso k.KeyCode = Keys.Down) Then openPopup() : k.Handled = True
            End Sub
            AddHandler cal.DateSelected, Sub(o, d)
                Dim old = ParseDate(tb.Text, mask, Nothing)
                Dim t = If(TypeOf old Is Date, CDate(old).TimeOfDay, TimeSpan.Zero)
                tb.Text = d.Start.Date.Add(t).ToString(mask)
                closePopup()
            End Sub
            AddHandler cal.KeyDown, Sub(o, k) If k.KeyCode = Keys.Escape Then closePopup()
            tbRow.Controls.Add(tb) : tbRow.Controls.Add(btn)
            s.Host.Controls.Add(cal) : s.Host.Controls.Add(tbRow)
        End Sub

        Private Shared Function ParseDate(text As String, mask As String, fallback As Object) As Object
            Dim d As Date
            If text.Trim() = "" Then Return ""
            If Date.TryParseExact(text.Trim(), mask, Nothing, Globalization.DateTimeStyles.None, d) OrElse Date.TryParse(text, d) Then Return d
            Return fallback
        End Function

        Private Shared Function ParseNumber(text As String, sp As RepositoryItemSpinEdit, fallback As Object) As Object
            Dim t = New String(text.Where(Function(ch) Char.IsDigit(ch) OrElse ",.-".Contains(ch)).ToArray()), d As Decimal
            If t = "" Then Return If(text.Trim() = "", "", fallback)
            If Not Decimal.TryParse(t, d) Then Return fallback
            If sp.MaxValue > sp.MinValue Then d = Math.Max(sp.MinValue, Math.Min(sp.MaxValue, d))
            Return If(sp.IsFloatValue, d, Math.Round(d))
        End Function

        ' Closes the editor; a changed value goes into the cell and raises CellValueChanged.
        Private Sub CommitEditor()
            Dim s = edit
            If s Is Nothing Then Return
            Dim changed = s.Text() <> s.Start, v = s.Value()
            CloseHost(s)
            If changed Then SetCellValue(s.Node, s.Column.AbsoluteIndex, v, True)
        End Sub
        Private Sub CancelEditor()
            If edit IsNot Nothing Then CloseHost(edit)
        End Sub
        Private Sub CloseHost(s As EditSession)
            edit = Nothing
            Dim hadFocus = s.Host.ContainsFocus
            Controls.Remove(s.Host)
            s.Host.Dispose()
            If hadFocus Then Focus()
        End Sub
#End Region

#Region "Layout file"
        ' Writes column width, visibility and visible order as plain XML.
        Public Sub SaveLayoutToXml(xmlFile As String)
            Dim doc As New Xml.XmlDocument, root = doc.CreateElement("TreeListLayout")
            doc.AppendChild(root)
            For Each c In Columns
                Dim el = doc.CreateElement("Column")
                el.SetAttribute("FieldName", c.FieldName)
                el.SetAttribute("Width", c.Width.ToString())
                el.SetAttribute("VisibleIndex", c.VisibleIndex.ToString())
                root.AppendChild(el)
            Next
            doc.Save(xmlFile)
        End Sub

        Public Sub RestoreLayoutFromXml(xmlFile As String)
            Dim doc As New Xml.XmlDocument
            doc.Load(xmlFile)
            Dim order As New List(Of KeyValuePair(Of Integer, TreeListColumn))
            For Each el As Xml.XmlElement In doc.GetElementsByTagName("Column")
                Dim c = Columns(el.GetAttribute("FieldName"))
                If c Is Nothing Then Continue For
                c.Width = CInt(el.GetAttribute("Width"))
                Dim vi = CInt(el.GetAttribute("VisibleIndex"))
                c.VisibleIndex = -1
                If vi >= 0 Then order.Add(New KeyValuePair(Of Integer, TreeListColumn)(vi, c))
            Next
            For Each p In order.OrderBy(Function(x) x.Key)
                p.Value.VisibleIndex = p.Key
            Next
        End Sub
#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then headerTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
