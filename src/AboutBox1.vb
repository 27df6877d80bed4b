Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        applicationTitle = Tools.fTrans("A-Plan Zeiterfassung")

        ' Initialize all of the text displayed on the About Box.
        Me.Text = String.Format("Info {0}", applicationTitle)
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = Tools.fTrans("Zeiterfassung für A-Plan")

    End Sub


    ''' <summary>
    ''' OKButton is also the form's CancelButton, so Esc closes the dialog too. This Close call is
    ''' still needed when the form is shown without ShowDialog.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
