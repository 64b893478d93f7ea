Imports System.IO

''' <summary>
''' Checks the state the program reaches at start-up, and that start-up ends with a message when the
''' Pictures folder is empty.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsAPictureOfThePicturesFolderWithTheCursorsLoadedAndTheArrowChosen()
        Using program As New Running()
            ' The form's private file-name list is read through Field and must hold exactly the
            ' three pictures in the folder.
            Dim names = CType(program.Field("m_FileName"), ArrayList)
            Assert.Equal(3, names.Count)
            ' The private index picks the shown name; the canvas must have been loaded from that
            ' very path.
            Dim shown = names(CInt(program.Field("m_FileNameIndex")))
            Assert.Equal(shown, program.Run(Function() program.Form.Canvas.ImageLocation))
            Assert.Equal(New Size(800, 600), program.Run(Function() program.Form.Canvas.Image.Size))
            ' Ten distinct cursors, the arrow chosen and shown highlighted, the gauge at 20 %.
            Assert.Equal(10, program.Form.MyCustomCursor.Skip(1).Select(Function(c) c.Handle).Distinct().Count())
            ' Assert.Same checks the form holds slot 1 itself, not an equal copy.
            Assert.Same(program.Form.MyCustomCursor(1), program.Run(Function() program.Form.Cursor))
            Assert.Equal("Arrow_G", program.Shows(program.Form.Arrow))
            Assert.Equal("20%", program.Run(Function() program.Form.LabelGraph.Text))
            Assert.Equal("InkQty_3", program.Shows(program.Form.Graph_2))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoPictureTheStartSaysSoAndCloses()
        ' The real Pictures folder is moved aside and replaced by an empty one, so start-up finds
        ' no files.
        Dim pictures = Path.Combine(Running.Folder, "Pictures")
        Dim aside = pictures & ".aside"
        Directory.Move(pictures, aside)
        Directory.CreateDirectory(pictures)
        Try
            ' The window isn't awaited, because start-up should stop at the message box instead.
            Dim program As New Running(waitForWindow:=False)
            Dim message = Running.WaitForDialog(New Form() {})
            ' The box's text sits in a private field, read by reflection.
            Assert.Equal("There are no files in the Picture folder. Exiting...", message.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(message))
            ' The OK click runs through Invoke on the dialog's own thread.
            message.Invoke(New Action(Sub() Running.Click(message, "OK")))
            Assert.True(program.Ended())
        Finally
            Directory.Delete(pictures)
            Directory.Move(aside, pictures)
        End Try
    End Sub
End Class
