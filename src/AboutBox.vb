Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set This Form's Cursor And Text
        Me.Cursor = My.Forms.ColorMixer2.MyCustomCursor(1)
        Dim ApplicationTitle As String
        ' An empty assembly title falls back to the assembly name without extension, so the
        ' caption never reads "About " alone.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        ' Populate Labels
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersionCopyright.Text = String.Format("Version {0}", My.Application.Info.Version.ToString) & " - " & My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
        LabelHomePage.Text = My.Application.Info.Description
        ' Load Legal Notes
        LabelLegalNotes2.Text = My.Resources.LegalNotes
        ' Load Acknowledgments
        Acknowledgments2.Text = My.Resources.Acknowledgments
        ' Load PayPal Donation Info
        DonateLabel.Text = My.Resources.PayPal
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Disposing destroys the form, so a disposed instance cannot be shown again.
        Me.Dispose()
    End Sub

    Private Sub DonatePicBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.Click
        Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donations@mail.example&item_name=Donating%20to%20ColorMixer%202&currency_code=USD")
    End Sub

    Private Sub DonatePicBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.MouseEnter
        Me.Cursor = My.Forms.ColorMixer2.MyCustomCursor(2)
    End Sub

    Private Sub DonatePicBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.MouseLeave
        ' Restores the cursor set in AboutBox_Load once the pointer leaves the donation image.
        Me.Cursor = My.Forms.ColorMixer2.MyCustomCursor(1)
    End Sub
End Class
