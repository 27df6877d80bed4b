' Stand-in for the DevExpress WinForms library: DevExpress.XtraTreeList columns, nodes, operations, options and event data.
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList.Columns

    ''' <summary>
    ''' Only None and Left exist here; the DevExpress FixedStyle enum also has Right.
    ''' </summary>
    Public Enum FixedStyle
        None
        Left
    End Enum

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowMove As Boolean = True
        Public Property AllowMoveToCustomizationForm As Boolean = True
        Public Property AllowSort As Boolean = True
        Public Property ShowInCustomizationForm As Boolean = True
        Public Property ShowInExpressionEditor As Boolean = True
    End Class

    Public Class OptionsColumnFilter
        Public Property AllowAutoFilter As Boolean = True
        Public Property AllowFilter As Boolean = True
    End Class

    Public Class TreeListColumn
        Private _width As Integer = 75, _caption As String = "", _visIndex As Integer = -1
        Friend Owner As TreeListColumnCollection
        Public Property Name As String
        Public Property FieldName As String = ""
        Public Property ToolTip As String = ""
        Public Property MinWidth As Integer = 20
        Public Property Fixed As FixedStyle
        Public Property ShowButtonMode As ShowButtonModeEnum
        Public Property ColumnEdit As DevExpress.XtraEditors.Repository.RepositoryItem
        Public ReadOnly Property Format As New FormatInfo
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property OptionsFilter As New OptionsColumnFilter
        Public ReadOnly Property AppearanceCell As New AppearanceObject
        Public ReadOnly Property AppearanceHeader As New AppearanceObject

        Public ReadOnly Property AbsoluteIndex As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.IndexOf(Me))
            End Get
        End Property
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Changed()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = Math.Max(value, 1) : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                VisibleIndex = If(value, If(Owner Is Nothing, 0, Owner.VisibleColumns.Count), -1)
            End Set
        End Property
        ' Setting it moves the column to that place among the visible columns (-1 hides it).
        Public Property VisibleIndex As Integer
            Get
                Return _visIndex
            End Get
            Set(value As Integer)
                If Owner Is Nothing Then _visIndex = value : Return
                Dim vis = Owner.VisibleColumns
                vis.Remove(Me)
                _visIndex = -1
                If value >= 0 Then vis.Insert(Math.Min(value, vis.Count), Me)
                For i = 0 To vis.Count - 1
                    vis(i)._visIndex = i
                Next
                Changed()
            End Set
        End Property
        Private Sub Changed()
            If Owner IsNot Nothing AndAlso Owner.TreeList IsNot Nothing Then Owner.TreeList.Invalidate()
        End Sub
    End Class

    Public Class TreeListColumnCollection
        Inherits TreeListItems(Of TreeListColumn)
        Friend ReadOnly TreeList As TreeList
        Friend Sub New(owner As TreeList)
            TreeList = owner
        End Sub
        Default Public Overloads ReadOnly Property Item(fieldName As String) As TreeListColumn
            Get
                Return list.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Sub AddRange(columns As TreeListColumn())
            For Each c In columns
                c.Owner = Me
                list.Add(c)
            Next
            TreeList.Invalidate()
        End Sub
        Friend Function IndexOf(c As TreeListColumn) As Integer
            Return list.IndexOf(c)
        End Function
        Friend Function VisibleColumns() As List(Of TreeListColumn)
            Return list.Where(Function(c) c.VisibleIndex >= 0).OrderBy(Function(c) c.VisibleIndex).ToList()
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNodes
        Inherits TreeListItems(Of TreeListNode)
    End Class

    Public Class TreeListNode
        Private values As Object() = {}
        Private _expanded As Boolean, _visible As Boolean = True, _img As Integer = -1, _selImg As Integer = -1
        Public ReadOnly Property Nodes As New TreeListNodes
        Public ReadOnly Property ParentNode As TreeListNode
        Public ReadOnly Property TreeList As TreeList
        Public ReadOnly Property Id As Integer

        Friend Sub New(tree As TreeList, parent As TreeListNode, id As Integer, data As Object())
            TreeList = tree : ParentNode = parent : Me.Id = id
            If data IsNot Nothing Then values = CType(data.Clone(), Object())
        End Sub

        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property
        Public ReadOnly Property HasChildren As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property
        ' Cell value by column index, column object or field name.
        Default Public Property Item(columnID As Object) As Object
            Get
                Return GetValue(columnID)
            End Get
            Set(value As Object)
                SetValue(columnID, value)
            End Set
        End Property
        Public Function GetValue(columnID As Object) As Object
            Dim i = TreeList.ColumnIndex(columnID)
            Return If(i >= 0 AndAlso i < values.Length, values(i), Nothing)
        End Function
        Public Sub SetValue(columnID As Object, value As Object)
            TreeList.SetCellValue(Me, TreeList.ColumnIndex(columnID), value, False)
        End Sub
        Friend Function PutValue(i As Integer, value As Object) As Object
            If i < 0 Then Throw New ArgumentException("column")
            If i >= values.Length Then Array.Resize(values, i + 1)
            Dim old = values(i)
            values(i) = value
            Return old
        End Function

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If _expanded <> value Then _expanded = value : TreeList.Invalidate()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If _visible <> value Then _visible = value : TreeList.Invalidate()
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return TreeList.Selection.Contains(Me)
            End Get
            Set(value As Boolean)
                TreeList.Selection.Change(Me, value)
            End Set
        End Property
        Public Property ImageIndex As Integer
            Get
                Return _img
            End Get
            Set(value As Integer)
                _img = value : TreeList.Invalidate()
            End Set
        End Property
        Public Property SelectImageIndex As Integer
            Get
                Return _selImg
            End Get
            Set(value As Integer)
                _selImg = value : TreeList.Invalidate()
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes.Operations
    Public MustInherit Class TreeListOperation
        Public MustOverride Sub Execute(node As TreeListNode)
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.StyleFormatConditions
    Public Class StyleFormatCondition
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property ApplyToRow As Boolean
        Public Property Expression As String
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.ViewInfo
    Public Class TreeListViewInfo
        Private ReadOnly tree As TreeList
        Private ReadOnly app As New TreeListAppearanceCollection
        Friend Sub New(t As TreeList)
            tree = t
        End Sub
        ' The appearances the tree paints with (Row: its font and colours).
        Public ReadOnly Property PaintAppearance As TreeListAppearanceCollection
            Get
                app.Row.Font = tree.Font : app.Row.BackColor = tree.BackColor : app.Row.ForeColor = tree.ForeColor
                Return app
            End Get
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraTreeList

    ' The tree's read-only lists (columns, nodes, selection): Count, (i) - Nothing past the end - and For Each
    ' over a copy, so a handler may change the list while it is walked.
    Public MustInherit Class TreeListItems(Of T As Class)
        Implements IEnumerable(Of T)
        Friend ReadOnly List As New List(Of T)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return If(index >= 0 AndAlso index < List.Count, List(index), Nothing)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
    ''' <summary>
    ''' Only Default and ShowOnlyInEditor exist here; the DevExpress enum also has ShowAlways,
    ''' ShowForFocusedRow and ShowForFocusedCell.
    ''' </summary>
    Public Enum ShowButtonModeEnum
        [Default]
        ShowOnlyInEditor
    End Enum
    Public Enum ScrollVisibility
        Never
        Always
        Auto
    End Enum
    ''' <summary>
    ''' Only these six kinds exist here; the DevExpress HitInfoType enum has many more, such as Row
    ''' and RowIndicator.
    ''' </summary>
    Public Enum HitInfoType
        None
        Empty
        Column
        Button
        SelectImage
        Cell
    End Enum

    Public Class TreeListAppearanceCollection
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property GroupButton As New AppearanceObject
        Public ReadOnly Property Row As New AppearanceObject
    End Class

    Public Class TreeListOptionsBehavior
        Private ReadOnly tree As TreeList
        Private _filtering As Boolean
        Friend Sub New(t As TreeList)
            tree = t
        End Sub
        Public Property AutoChangeParent As Boolean = True
        Public Property KeepSelectedOnClick As Boolean = True
        Public Property PopulateServiceColumns As Boolean
        ' Switching it on filters every node (FilterNode); setting the value it has does nothing.
        Public Property EnableFiltering As Boolean
            Get
                Return _filtering
            End Get
            Set(value As Boolean)
                If value = _filtering Then Return
                _filtering = value
                If value Then tree.FilterNodes()
            End Set
        End Property
    End Class
    Public Class TreeListOptionsFilter
        Public Property AllowColumnMRUFilterList As Boolean = True
        Public Property AllowFilterEditor As Boolean = True
        Public Property AllowMRUFilterList As Boolean = True
        Public Property ShowAllValuesInCheckedFilterPopup As Boolean = True
    End Class
    Public Class TreeListOptionsFind
        Public Property ShowClearButton As Boolean = True
        Public Property ShowCloseButton As Boolean = True
        Public Property ShowFindButton As Boolean = True
    End Class
    Public Class TreeListOptionsLayout
        Public Property AddNewColumns As Boolean = True
    End Class
    Public Class TreeListOptionsMenu
        Public Property EnableColumnMenu As Boolean = True
    End Class
    Public Class TreeListOptionsSelection
        Public Property MultiSelect As Boolean
    End Class
    Public Class TreeListOptionsView
        Public Property AutoWidth As Boolean = True
        Public Property ShowIndicator As Boolean = True
    End Class

    ' The selected nodes; (i) past the end gives Nothing.
    Public Class TreeListMultiSelection
        Inherits TreeListItems(Of TreeListNode)
        Private ReadOnly tree As TreeList
        Friend Sub New(t As TreeList)
            tree = t
        End Sub
        ' Clears the selection and selects node (Nothing: clears only).
        Public Sub [Set](node As TreeListNode)
            If list.Count = If(node Is Nothing, 0, 1) AndAlso (node Is Nothing OrElse list(0) Is node) Then Return
            list.Clear()
            If node IsNot Nothing Then list.Add(node)
            tree.SelectionChangedCore()
        End Sub
        Friend Function Contains(node As TreeListNode) As Boolean
            Return list.Contains(node)
        End Function
        Friend Sub Change(node As TreeListNode, selected As Boolean)
            If selected = list.Contains(node) Then Return
            If selected Then list.Add(node) Else list.Remove(node)
            tree.SelectionChangedCore()
        End Sub
    End Class

    ' Visits every node, a parent before its children.
    Public Class TreeListNodesIterator
        Private ReadOnly tree As TreeList
        Friend Sub New(t As TreeList)
            tree = t
        End Sub
        Public Sub DoOperation(operation As DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation)
            tree.Visit(tree.Nodes, Function(n)
                operation.Execute(n)
                Return False
            End Function)
        End Sub
    End Class

    Public Class TreeListHitInfo
        Public Property HitInfoType As HitInfoType
        Public Property Node As TreeListNode
        Public Property Column As TreeListColumn
        Public Property MousePoint As Point
    End Class

    Public Class TreeListCellToolTipInfo
        Public Sub New(node As TreeListNode, column As TreeListColumn, [object] As Object)
            Me.Node = node : Me.Column = column
        End Sub
        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property Column As TreeListColumn
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs
        Public Sub New(node As TreeListNode)
            Me.Node = node
        End Sub
        Public ReadOnly Property Node As TreeListNode
    End Class
    Public Class NodeClickEventArgs
        Inherits NodeEventArgs
        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub
    End Class
    Public Class FilterNodeEventArgs
        Inherits NodeEventArgs
        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub
        Public Property Handled As Boolean
    End Class
    Public Class BeforeFocusNodeEventArgs
        Inherits NodeEventArgs
        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            MyBase.New(node)
            Me.OldNode = oldNode
        End Sub
        Public ReadOnly Property OldNode As TreeListNode
        Public Property CanFocus As Boolean = True
    End Class
    Public Class CellValueChangedEventArgs
        Inherits NodeEventArgs
        Public Sub New(node As TreeListNode, column As TreeListColumn, value As Object)
            MyBase.New(node)
            Me.Column = column : Me.Value = value
        End Sub
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Value As Object
    End Class
    Public Class GetCustomNodeCellStyleEventArgs
        Inherits NodeEventArgs
        Public Sub New(node As TreeListNode, column As TreeListColumn, appearance As AppearanceObject)
            MyBase.New(node)
            Me.Column = column : Me.Appearance = appearance
        End Sub
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Appearance As AppearanceObject
    End Class
End Namespace
