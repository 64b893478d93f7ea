Public Class HelpScreen

    Private Sub HelpText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpText.Click
        ' A click anywhere on the help screen closes it.
        Me.Close()
    End Sub
End Class
