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
End Module
