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
        ' Closing ends the dialog, and My.Forms shows the box again next time. (Disposing it inside its
        ' own modal loop leaves Mono's loop waiting and the main window disabled.)
        Me.Close()
    End Sub

    Private Sub DonatePicBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.Click
        Dim DonationPage As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donations@mail.example&item_name=Donating%20to%20ColorMixer%202&currency_code=USD"
        Try
            Process.Start(DonationPage)
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono 6.6 and later on Linux no longer hand a web address on to xdg-open (mono/mono#19836).
            Process.Start("xdg-open", DonationPage)
        End Try
    End Sub

    Private Sub DonatePicBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.MouseEnter
        Me.Cursor = My.Forms.ColorMixer2.MyCustomCursor(2)
    End Sub

    Private Sub DonatePicBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonatePicBox.MouseLeave
        ' Restores the cursor set in AboutBox_Load once the pointer leaves the donation image.
        Me.Cursor = My.Forms.ColorMixer2.MyCustomCursor(1)
    End Sub
End Class
