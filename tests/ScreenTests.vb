Imports System.Drawing.Printing
Imports System.IO

Public Class ScreenTests

    ''' <summary>
    ''' Reads a non-public instance property, the form in which WithEvents members such as
    ''' DocToPrint and the help screen's controls are reached.
    ''' </summary>
    Private Shared Function Member(ByVal owner As Object, ByVal name As String) As Object
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Return owner.GetType().GetProperty(name, flags).GetValue(owner)
    End Function

    ''' <summary>
    ''' Like Running.Handle but for any object, and without running the message loop; it calls the
    ''' handler on the calling thread.
    ''' </summary>
    Private Shared Sub Raise(ByVal owner As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        owner.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, {owner, If(e, EventArgs.Empty)})
    End Sub

    <Fact>
    Public Sub PrintingDrawsTheFramedPictureUnscaledAndCentredInTheMargins()
        Using program As New Running()
            Dim document = CType(Member(program.Form, "DocToPrint"), PrintDocument)
            Dim preview As New PreviewPrintController()
            Dim margins As Rectangle
            ' The preview controller renders each page to an image in memory, which the test then
            ' reads back.
            document.PrintController = preview
            ' Added after the form's own handlers, so it only records the margin bounds of the
            ' printed page.
            AddHandler document.PrintPage, Sub(sender, e) margins = e.MarginBounds
            program.Answer(Sub() program.Handle("Printer_MouseDown", Running.Mouse(MouseButtons.Left)), Sub(dialog) Running.Click(dialog, "OK"))
            Assert.True(document.DefaultPageSettings.Landscape)
            Dim pages = preview.GetPreviewPageInfo()
            Assert.Single(pages)
            Dim picture = CType(program.Field("Picture"), Bitmap)
            ' The printed picture is the framed copy, larger than the 800 x 600 canvas picture.
            Assert.Equal(New Size(844, 641), picture.Size)
            ' The frame's copy holds the canvas's picture, 21 and 18 pixels in.
            Assert.Equal(program.Pixel(400, 300), picture.GetPixel(421, 318))
            ' The picture is placed at the margins' corner plus half the free space, e.g. a margin
            ' width of 1000 gives 78 extra pixels to the left.
            Dim dx = Int(margins.Left + (margins.Width - 844) / 2)
            Dim dy = Int(margins.Top + (margins.Height - 641) / 2)
            Dim page = CType(pages(0).Image, Bitmap)
            ' Points follow the picture's diagonal, x = i x 844 / 641 for each row i, and only
            ' those landing inside the page image are kept.
            Dim inside = Enumerable.Range(0, 641).Select(Function(i) New Point(CInt(i * 844 / 641), i)).Where(Function(p) p.X + dx >= 0 AndAlso p.X + dx < page.Width AndAlso p.Y + dy < page.Height).ToArray()
            ' At least one dark point is needed, so the brightness comparison that follows can
            ' actually fail.
            Assert.NotEmpty(inside.Where(Function(p) picture.GetPixel(p.X, p.Y).GetBrightness() < 0.5))
            Assert.All(inside, Sub(p) Assert.Equal(picture.GetPixel(p.X, p.Y).GetBrightness() < 0.5, page.GetPixel(p.X + dx, p.Y + dy).GetBrightness() < 0.5))
        End Using
    End Sub

    <Fact>
    Public Sub ThePictureIsCentredInTheMarginsWithoutScaling()
        Using program As New Running(), target As New Bitmap(10, 10), paper = Graphics.FromImage(target)
            ' The 2x scale put on the graphics first must not survive: the expected matrix has a
            ' scale of 1.
            paper.ScaleTransform(2, 2)
            program.Run(Sub() Running.Method("CenterPictureInMargins").Invoke(program.Form, {paper, New RectangleF(0, 0, 844, 641), New RectangleF(100, 100, 900, 650)}))
            ' The offsets are 100 + (900 - 844) / 2 = 128 and 100 + (650 - 641) / 2 = 104.5, which
            ' comes out as 104.
            Assert.Equal({1.0F, 0F, 0F, 1.0F, 128.0F, 104.0F}, paper.Transform.Elements)
        End Using
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpPictureOverACopyOfTheWindowAndAClickClosesIt()
        Using program As New Running()
            Dim help As ColorMixer2.HelpScreen = Nothing
            Dim shown As String = Nothing
            program.Answer(Sub() program.Handle("Help_MouseDown", Running.Mouse(MouseButtons.Left)),
                           Sub(dialog)
                               help = CType(dialog, ColorMixer2.HelpScreen)
                               shown = CStr(help.HelpText.Image.Tag)
                               ' The click is raised while the dialog is still being answered, and
                               ' must close it for Answer to finish.
                               Raise(help, "HelpText_Click")
                           End Sub)
            Assert.False(help.Visible)
            Assert.Equal("HelpScreen", shown)
            Dim copy = CType(help.BackgroundImage, Bitmap)
            ' The copy of the window holds the canvas picture 182 pixels right and 29 down,
            ' checked along the same 100 diagonal points.
            Assert.All(Enumerable.Range(0, 100), Sub(i) Assert.Equal(program.Pixel(i * 8, i * 6), copy.GetPixel(182 + i * 8, 29 + i * 6)))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndItsNotesAndItsDonationLinkOpensTheBrowser()
        Dim log = Path.GetTempFileName()
        ' Set before the program starts, so the processes it launches inherit the variable and the
        ' test can read back the address that the browser was asked to open.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        Using program As New Running()
            Dim about = Sub() program.Handle("About_MouseDown", Running.Mouse(MouseButtons.Left))
            Dim texts As String() = Nothing
            Dim cursors As Cursor() = Nothing
            program.Answer(about,
                           Sub(dialog)
                               Dim box = CType(dialog, ColorMixer2.AboutBox)
                               texts = {box.Text, box.LabelProductName.Text, box.LabelVersionCopyright.Text, box.LabelCompanyName.Text,
                                        box.LabelHomePage.Text, box.LabelLegalNotes2.Text, box.Acknowledgments2.Text, box.DonateLabel.Text}
                               ' The cursor is read between enter and leave, so both hover states
                               ' are captured.
                               Raise(box, "DonatePicBox_MouseEnter")
                               Dim hovered = box.Cursor
                               Raise(box, "DonatePicBox_MouseLeave")
                               cursors = {hovered, box.Cursor}
                               Raise(box, "DonatePicBox_Click")
                               Running.Click(box, "OK")
                           End Sub)
            Assert.Equal({"About Color Mixer v2", "Color Mixer v2", "Version 2.0.0.0 - ", "ColorMixer2",
                          "Mix inks in a cup and colour line-art pictures.", ColorMixer2.My.Resources.LegalNotes,
                          ColorMixer2.My.Resources.Acknowledgments, ColorMixer2.My.Resources.PayPal}, texts)
            ' Hovering the donation picture shows cursor 2, and leaving it restores cursor 1.
            Assert.Equal({program.Form.MyCustomCursor(2), program.Form.MyCustomCursor(1)}, cursors)
            Dim address = Running.WaitFor(Function() File.ReadAllText(log).Trim())
            Assert.StartsWith("https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&", address)
            ' OK closes the box, and it opens again.
            program.Answer(about, Sub(dialog) Running.Click(dialog, "OK"))
            Assert.DoesNotContain(Running.OpenForms(), Function(f) f.Visible AndAlso TypeOf f Is ColorMixer2.AboutBox)
        End Using
        File.Delete(log)
    End Sub
End Class
