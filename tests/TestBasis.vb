' Gemeinsame Schritte der Tests: die Registrywerte des Host-Stand-ins, Form1 als Standardinstanz wie
' beim Programmstart, die Nachrichtenschleife und die Antwort auf Meldungsfenster.
Imports APlanTimeTracking
Imports DevExpress.XtraTreeList.Nodes

Public Module TestBasis
    Public ReadOnly RunDir As String = Environment.GetEnvironmentVariable("APLAN_RUN")
    Public ReadOnly R1() As String = {"R1", "900", "1", "Anna Berger"}

    ''' <summary>
    ''' Startet Form1 für R1 wie der Host (ohne gespeicherte Einstellungen, wenn Fresh) und wartet,
    ''' bis der erste Timer-Tick die Einstellungen geladen hat.
    ''' </summary>
    Public Function StartForm(Optional Master As Boolean = False, Optional Fresh As Boolean = True, Optional Kind As String = "mysql") As Form1
        Host.WriteSettings(Kind, RunDir, Master, R1)
        Host.WritePassword()
        If Fresh Then
            For Each Name In Directory.GetFiles(RunDir, "TimeTracking*.xml") : File.Delete(Name) : Next
        End If
        For Each Name In Directory.GetFiles(RunDir, "$APlanTimeTracking_*") : File.Delete(Name) : Next
        Dim F = APlanTimeTracking.My.MyProject.Forms.Form1
        F.Show()
        Pump(Function() F.StoreFilename IsNot Nothing)
        Return F
    End Function

    Public Sub Pump(Condition As Func(Of Boolean), Optional Seconds As Integer = 20)
        Dim Until = Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.That(Condition(), "timed out")
    End Sub

    ''' <summary>
    ''' Klickt im nächsten Meldungsfenster die Schaltfläche mit dem Ergebnis Answer; liefert dessen Texte.
    ''' </summary>
    Public Function AnswerNextMessage(Answer As DialogResult) As List(Of String)
        Dim Seen As New List(Of String)
        Dim T As New Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               Dim Box = Application.OpenForms.OfType(Of fMessageBox).FirstOrDefault
                               If Box Is Nothing OrElse Not Box.Visible Then Exit Sub
                               T.Stop()
                               Seen.AddRange({Box.Text, Box.lblMessage.Text, Box.lblMessage2.Text})
                               Box.ButtonPanel.Controls.OfType(Of Button).First(Function(b) b.Visible AndAlso b.DialogResult = Answer).PerformClick()
                           End Sub
        T.Start()
        Return Seen
    End Function

    Public Function Nodes(F As Form1) As List(Of TreeListNode)
        Dim All As New List(Of TreeListNode)
        F.treeList.NodesIterator.DoOperation(New Collector(All))
        Return All
    End Function

    Private Class Collector
        Inherits DevExpress.XtraTreeList.Nodes.Operations.TreeListOperation
        Private ReadOnly _All As List(Of TreeListNode)
        Sub New(All As List(Of TreeListNode))
            _All = All
        End Sub
        Public Overrides Sub Execute(node As TreeListNode)
            _All.Add(node)
        End Sub
    End Class

    Public Function StoreLines(F As Form1) As String()
        Return File.ReadAllLines(F.StoreFilename)
    End Function

    ''' <summary>
    ''' Wie ein Benutzer: Maus über die Zelle (oder das Auswahlbild, Col &lt; 0) des Knotens, dann Klick.
    ''' </summary>
    Public Sub Click(F As Form1, Node As TreeListNode, Col As Integer)
        Dim At = OnScreen(F, Node, Col)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, At.X, At.Y, 0)
        For Each Name In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F.treeList, {Args})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Der Punkt im Baum über der Zelle (oder dem Auswahlbild, Col &lt; 0) des Knotens; die Eltern werden geöffnet.
    ''' </summary>
    Public Function OnScreen(F As Form1, Node As TreeListNode, Col As Integer) As Drawing.Point
        Dim Target = If(Col < 0, DevExpress.XtraTreeList.HitInfoType.SelectImage, DevExpress.XtraTreeList.HitInfoType.Cell)
        Dim Tree = F.treeList
        For Each P In Node_Parents(Node) : P.Expanded = True : Next
        Tree.FocusedNode = Node
        Application.DoEvents()
        For y = 0 To Tree.Height - 1 Step 3
            For x = 0 To Tree.Width - 1 Step 3
                Dim Hit = Tree.CalcHitInfo(New Drawing.Point(x, y))
                If Hit.HitInfoType = Target AndAlso Hit.Node Is Node AndAlso (Col < 0 OrElse Hit.Column.AbsoluteIndex = Col) Then Return New Drawing.Point(x, y)
            Next
        Next
        Assert.Fail("node not on screen")
    End Function

    Private Function Node_Parents(Node As TreeListNode) As List(Of TreeListNode)
        Dim All As New List(Of TreeListNode)
        Dim P = Node.ParentNode
        Do While P IsNot Nothing
            All.Add(P) : P = P.ParentNode
        Loop
        Return All
    End Function

    ''' <summary>
    ''' Trägt einen Wert ein wie der Zelleditor beim Schließen: Spalte im Fokus, dann SetValue.
    ''' </summary>
    Public Sub Edit(F As Form1, Node As TreeListNode, Col As Integer, Value As Object)
        F.treeList.FocusedNode = Node
        F.treeList.FocusedColumn = F.treeList.Columns(Col)
        Node.SetValue(Col, Value)
        Application.DoEvents()
    End Sub

    Public Function Named(F As Form1, Name As String) As TreeListNode
        Return Nodes(F).First(Function(n) CStr(n(F.ColIDs.Name)) = Name)
    End Function

    ''' <summary>
    ''' Die leere Zeitzeile unter dem (ersten) Balken des Vorgangs TaskName.
    ''' </summary>
    Public Function EmptyTime(F As Form1, TaskName As String) As TreeListNode
        Dim Bar = Named(F, TaskName).Nodes(0)
        Return Bar.Nodes.Cast(Of TreeListNode).First(Function(n) Not IsDate(n(F.ColIDs.tBegin_act)))
    End Function

    Public Function Registry(Name As String) As Object
        Return Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\evvelin\A-Plan12\TimeTracking", Name, Nothing)
    End Function

    Public Function PrivateItem(F As Form1, Name As String) As DevExpress.XtraBars.BarButtonItem
        Return GetType(Form1).GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(F)
    End Function
End Module
