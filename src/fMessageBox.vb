''' <summary>
''' Meldungsfenster für MessageBoxEx: Titel, Hauptzeile, zweite Zeile, System-Symbol, Schaltflächen
''' und ein optionales "Nicht mehr anzeigen"-Kästchen. ShowDialog liefert das DialogResult der
''' angeklickten Schaltfläche.
''' </summary>
Public Class fMessageBox

    Public Property Message As String
    Public Property Message2 As String
    Public Property Buttons As MessageBoxButtons = MessageBoxButtons.OK
    ''' <summary>
    ''' Verdeckt Form.Icon: hier ist es das Symbol der Meldung, nicht das Fenstersymbol.
    ''' </summary>
    Public Shadows Property Icon As MessageBoxIcon = MessageBoxIcon.None
    Public Property DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
    Public Property ChkBoxText As String = ""
    Public Property ShowCheckBox As Boolean

    Private Sub fMessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblMessage.Text = Message
        lblMessage2.Text = Message2
        ' Len of Nothing is 0 in Visual Basic, so the second label is hidden both when Message2 is
        ' Nothing and when it is empty.
        lblMessage2.Visible = Len(Message2) > 0
        chkDontShowAgain.Text = ChkBoxText
        chkDontShowAgain.Visible = ShowCheckBox

        ' Hand, Stop, Warning and Asterisk share their values with these four members, so they
        ' match too; None leaves the picture box empty.
        Select Case Icon
            Case MessageBoxIcon.Error : picIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Question : picIcon.Image = SystemIcons.Question.ToBitmap
            Case MessageBoxIcon.Exclamation : picIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Information : picIcon.Image = SystemIcons.Information.ToBitmap
        End Select

        Dim Results() As DialogResult
        Select Case Buttons
            Case MessageBoxButtons.OKCancel : Results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : Results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel : Results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : Results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel : Results = {DialogResult.Retry, DialogResult.Cancel}
            ' MessageBoxButtons.OK, and any other value, gives a single OK button.
            Case Else : Results = {DialogResult.OK}
        End Select

        ' Eine Schaltfläche je Ergebnis, von links nach rechts; nicht benötigte werden ausgeblendet.
        Dim Btns() As Button = {Button1, Button2, Button3}
        For i = 0 To Btns.Length - 1
            Btns(i).Visible = i < Results.Length
            If i < Results.Length Then
                ' Setting DialogResult on a button makes a click on it close the modal form and
                ' return that value from ShowDialog, so no click handlers are needed.
                Btns(i).DialogResult = Results(i)
                Btns(i).Text = ButtonText(Results(i))
                ' Esc wirkt wie "Abbrechen", wenn es diese Schaltfläche gibt.
                If Results(i) = DialogResult.Cancel Then Me.CancelButton = Btns(i)
            End If
        Next

        ' Button1 = 0, Button2 = 256, Button3 = 512
        Dim Idx As Integer = Math.Min(DefaultButton \ 256, Results.Length - 1)
        Me.AcceptButton = Btns(Idx)
        ' Setting ActiveControl gives the default button the first focus as well, so Enter or
        ' Space triggers it at once.
        Me.ActiveControl = Btns(Idx)
    End Sub

    ''' <summary>
    ''' Each label goes through Tools.fTrans, and an ampersand marks the letter of the access key.
    ''' Cancel and Abort show the same word, but only Abort's label has an access key; OK and any
    ''' other result fall through to "OK".
    ''' </summary>
    Private Function ButtonText(Result As DialogResult) As String
        Select Case Result
            Case DialogResult.Yes : Return Tools.fTrans("&Ja")
            Case DialogResult.No : Return Tools.fTrans("&Nein")
            Case DialogResult.Cancel : Return Tools.fTrans("Abbrechen")
            Case DialogResult.Abort : Return Tools.fTrans("Abb&rechen")
            Case DialogResult.Retry : Return Tools.fTrans("&Wiederholen")
            Case DialogResult.Ignore : Return Tools.fTrans("&Ignorieren")
            Case Else : Return Tools.fTrans("OK")
        End Select
    End Function

End Class
