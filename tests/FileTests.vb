Imports System.IO

Public Class FileTests

    ''' <summary>
    ''' Names are a new GUID in "N" format (32 hex digits, no dashes) plus the extension, in the
    ''' system temp folder; nothing is created until the program saves there.
    ''' </summary>
    Private Shared Function Temporary(ByVal extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function

    Private Shared Function Index(ByVal program As Running) As Integer
        Return CInt(program.Field("m_FileNameIndex"))
    End Function

    ''' <summary>True when the canvas shows the picture of the file, compared along a diagonal.</summary>
    Private Shared Function Shows(ByVal program As Running, ByVal file As String) As Boolean
        Using picture As New Bitmap(file)
            ' The 100 points run from (0, 0) to (792, 594) in steps of 8 and 6, so they stay
            ' inside an 800 x 600 picture.
            Return Enumerable.Range(0, 100).All(Function(i) program.Pixel(i * 8, i * 6) = picture.GetPixel(i * 8, i * 6))
        End Using
    End Function

    Private Shared Function Answer(ByVal text As String) As Action(Of Form)
        ' The returned reply clicks the dialog's button with that text when Running.Answer reaches
        ' that dialog.
        Return Sub(dialog) Running.Click(dialog, text)
    End Function

    <Fact>
    Public Sub BrowsingShowsTheNextAndPreviousPictureWrappingAtBothEnds()
        Using program As New Running()
            Dim names = CType(program.Field("m_FileName"), ArrayList)
            ' Starting on the last name, forward wraps to index 0 and back wraps from 0 to the
            ' last; a further back goes to Count - 2, and ImageLocation follows the name list each
            ' time.
            program.Field("m_FileNameIndex") = names.Count - 1
            program.Handle("Arrow_Forward_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal(0, Index(program))
            Assert.Equal(names(0), program.Run(Function() program.Form.Canvas.ImageLocation))
            program.Handle("Arrow_Back_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal(names.Count - 1, Index(program))
            program.Handle("Arrow_Back_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal(names.Count - 2, Index(program))
            Assert.Equal(names(names.Count - 2), program.Run(Function() program.Form.Canvas.ImageLocation))
        End Using
    End Sub

    <Fact>
    Public Sub WithUnsavedChangesBrowsingAsksFirst()
        Using program As New Running()
            Dim forward = Sub() program.Handle("Arrow_Forward_MouseDown", Running.Mouse(MouseButtons.Left))
            Dim start = Index(program)
            program.Field("NeedSave") = True
            ' Cancel to the save question leaves the index as it was.
            program.Answer(forward, Answer("Cancel"))
            Assert.Equal(start, Index(program))
            ' Yes followed by Cancel in the save dialog also stays put and keeps NeedSave True.
            program.Answer(forward, Answer("Yes"), Answer("Cancel"))
            Assert.Equal(start, Index(program))
            Assert.True(CBool(program.Field("NeedSave")))
            Dim saved = Temporary(".png")
            ' Saving through filter 5 writes the file, moves one picture forward and clears
            ' NeedSave; the Mod 3 arithmetic relies on the folder list holding three pictures.
            program.Answer(forward, Answer("Yes"), Running.FileDialog(saved, 5))
            Assert.True(File.Exists(saved))
            Assert.Equal((start + 1) Mod 3, Index(program))
            Assert.False(CBool(program.Field("NeedSave")))
            program.Field("NeedSave") = True
            ' No moves forward without writing anything and still clears NeedSave.
            program.Answer(forward, Answer("No"))
            Assert.Equal((start + 2) Mod 3, Index(program))
            Assert.False(CBool(program.Field("NeedSave")))
            File.Delete(saved)
        End Using
    End Sub

    <Theory>
    <InlineData(1, ".png", "424D")>
    <InlineData(2, ".jpg", "FFD8FF")>
    <InlineData(3, ".gif", "47494638")>
    <InlineData(4, ".tif", "49492A00")>
    <InlineData(5, ".bmp", "89504E47")>
    Public Sub SaveAsWritesThePictureInTheFormatOfTheChosenFilter(ByVal filter As Integer, ByVal extension As String, ByVal magic As String)
        Using program As New Running()
            CanvasTests.ShowHouse(program)
            CanvasTests.FillBlue(program, 250, 450)
            Dim saved = Temporary(extension)
            program.Answer(Sub() program.Handle("SaveFileAs_MouseDown", Running.Mouse(MouseButtons.Left)), Running.FileDialog(saved, filter))
            ' magic.Length \ 2 bytes are read, e.g. "FFD8FF" gives 3; BitConverter renders them as
            ' "FF-D8-FF" and the dashes are removed, so the file's start is checked against the
            ' chosen filter whatever the extension is.
            Assert.Equal(magic, BitConverter.ToString(File.ReadAllBytes(saved), 0, magic.Length \ 2).Replace("-", ""))
            Using written As New Bitmap(saved)
                Assert.Equal(New Size(800, 600), written.Size)
                ' The filled point's blue channel is 153; the range 140 to 166 allows 13 either
                ' way for lossy formats.
                Assert.InRange(CInt(written.GetPixel(250, 450).B), 140, 166)
            End Using
            Assert.False(CBool(program.Field("NeedSave")))
            File.Delete(saved)
        End Using
    End Sub

    <Fact>
    Public Sub OpenShowsTheChosenPictureAndMakesItTheUndoBase()
        Using program As New Running()
            Dim picture = Temporary(".bmp")
            Using red As New Bitmap(800, 600), paint = Graphics.FromImage(red)
                paint.Clear(Color.Red)
                red.Save(picture, Imaging.ImageFormat.Bmp)
            End Using
            ' Filter 1 in the open dialog is used to pick the red BMP written just above.
            program.Answer(Sub() program.Handle("OpenFile_MouseDown", Running.Mouse(MouseButtons.Left)), Running.FileDialog(picture, 1))
            Assert.Equal(Color.Red.ToArgb(), program.Pixel(10, 10).ToArgb())
            ' Opening makes the new canvas picture both the undo and the redo state, as the same
            ' object.
            Assert.Same(program.Run(Function() program.Form.Canvas.Image), program.Field("UndoPaint"))
            Assert.Same(program.Field("UndoPaint"), program.Field("RedoPaint"))
            File.Delete(picture)
        End Using
    End Sub

    <Fact>
    Public Sub WithUnsavedChangesOpeningAsksFirst()
        Using program As New Running()
            Dim open = Sub() program.Handle("OpenFile_MouseDown", Running.Mouse(MouseButtons.Left))
            Dim house = Path.Combine(Running.Folder, "Pictures", "House.png")
            Dim fish = Path.Combine(Running.Folder, "Pictures", "Fish.png")
            CanvasTests.ShowHouse(program)
            program.Field("NeedSave") = True
            ' The file dialog is answered first and the unsaved question second, so the picture is
            ' chosen before the program asks; Cancel keeps the house.
            program.Answer(open, Running.FileDialog(fish, 5), Answer("Cancel"))
            Assert.True(Shows(program, house))
            ' Yes followed by Cancel in the save dialog keeps the house and NeedSave.
            program.Answer(open, Running.FileDialog(fish, 5), Answer("Yes"), Answer("Cancel"))
            Assert.True(Shows(program, house))
            Assert.True(CBool(program.Field("NeedSave")))
            ' No shows the fish and clears NeedSave.
            program.Answer(open, Running.FileDialog(fish, 5), Answer("No"))
            Assert.True(Shows(program, fish))
            Assert.False(CBool(program.Field("NeedSave")))
        End Using
    End Sub

    <Fact>
    Public Sub TheCloseButtonEndsTheProgram()
        Using program As New Running()
            ' The handler is posted with BeginInvoke so Run returns at once; the handler then runs
            ' on the program's thread and Ended waits for that thread to finish.
            program.Run(Sub() program.Form.BeginInvoke(New Action(Sub() Running.Method("CloseForm_MouseDown").Invoke(program.Form, {program.Form, Running.Mouse(MouseButtons.Left)}))))
            Assert.True(program.Ended())
        End Using
    End Sub

    <Fact>
    Public Sub WithUnsavedChangesClosingAsksAndOnlyNoOrASaveCloses()
        Using program As New Running()
            Dim close = Sub() program.Form.Close()
            program.Field("NeedSave") = True
            ' Cancel, and Yes followed by Cancel in the save dialog, each leave the form open.
            program.Answer(close, Answer("Cancel"))
            program.Answer(close, Answer("Yes"), Answer("Cancel"))
            Assert.False(program.Form.IsDisposed)
            ' Only No lets the close go ahead, which ends the program's thread.
            program.Answer(close, Answer("No"))
            Assert.True(program.Ended())
        End Using
    End Sub
End Class
