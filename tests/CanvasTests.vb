''' <summary>
''' Tests of the canvas tools, driven through the form's private handlers on the program's own
''' thread. ShowHouse browses to the house picture, FillBlue pours blue ink into the cup and presses
''' the brush at a point, and Stroke drags the pointer along one row. Each test then reads pixels of
''' the canvas picture, form fields such as NeedSave and myPenWidth, the cursor, or the resource tag
''' of a control's picture. FileTests reuses ShowHouse and FillBlue. Colours are compared as ARGB
''' integers because Color equality also compares how a colour was made, not only its channels.
''' </summary>
Public Class CanvasTests

    Private Shared ReadOnly White As Integer = Color.White.ToArgb()
    Private Shared ReadOnly Black As Integer = Color.Black.ToArgb()
    ''' <summary>
    ''' The blue ink's colour, the same triple that MixTests expects in the cup after a first blue
    ''' pour.
    ''' </summary>
    Private Shared ReadOnly Blue As Integer = Color.FromArgb(41, 95, 153).ToArgb()

    ''' <summary>Browses forward to the house: a wall (250, 450) between outlines, a window (260, 320).</summary>
    Friend Shared Sub ShowHouse(ByVal program As Running)
        ' Each forward press loads the next picture of the folder, and WaitForPicture waits until
        ' it is loaded and on screen before the name is checked again; with no House.png in the
        ' folder the loop would not end.
        Do Until CStr(program.Run(Function() program.Form.Canvas.ImageLocation)).EndsWith("House.png")
            program.Handle("Arrow_Forward_MouseDown", Running.Mouse(MouseButtons.Left))
            program.WaitForPicture()
        Loop
    End Sub

    ''' <summary>
    ''' The order matters: the ink must be chosen and poured before the brush press, since a press
    ''' with an empty cup fills nothing (see WithAnEmptyCupOrOnAnOutlineTheBrushFillsNothing).
    ''' </summary>
    Friend Shared Sub FillBlue(ByVal program As Running, ByVal x As Integer, ByVal y As Integer)
        program.Handle("Ink_B_MouseClick", Running.Mouse(MouseButtons.Left))
        program.Handle("Cup_Ink_MouseDown", Running.Mouse(MouseButtons.Left))
        program.Handle("Brush_Click")
        program.Handle("Canvas_MouseDown", Running.Mouse(MouseButtons.Left, x, y))
    End Sub

    ''' <summary>
    ''' Moves go in steps of 20 pixels, so 100 to 300 gives 11 moves at 100, 120, ... 300; the
    ''' closing Refresh paints the window before the next step, as the program copies the screen for
    ''' strokes.
    ''' </summary>
    Private Shared Sub Stroke(ByVal program As Running, ByVal fromX As Integer, ByVal toX As Integer, ByVal y As Integer)
        program.Handle("Canvas_MouseDown", Running.Mouse(MouseButtons.Left, fromX, y))
        For x = fromX To toX Step 20
            program.Handle("Canvas_MouseMove", Running.Mouse(MouseButtons.Left, x, y))
        Next
        program.Handle("Canvas_MouseUp", Running.Mouse(MouseButtons.Left, toX, y))
        program.Run(Sub() program.Form.Refresh())
    End Sub

    <Fact>
    Public Sub TheBrushFillsTheClickedRegionUpToItsOutline()
        Using program As New Running()
            ShowHouse(program)
            FillBlue(program, 250, 450)
            ' (500, 260) is far from the click yet blue, so the fill spreads through the whole
            ' connected wall; the black outline at (200, 450), the enclosed window and the outside
            ' at (100, 100) keep their colours.
            Assert.Equal(Blue, program.Pixel(250, 450).ToArgb())
            Assert.Equal(Blue, program.Pixel(500, 260).ToArgb())
            Assert.Equal(Black, program.Pixel(200, 450).ToArgb())
            Assert.Equal(White, program.Pixel(260, 320).ToArgb())
            Assert.Equal(White, program.Pixel(100, 100).ToArgb())
            Assert.True(CBool(program.Field("NeedSave")))
        End Using
    End Sub

    ''' <summary>glibc's count of the bytes that malloc has handed out (all arenas).</summary>
    Private Structure MallocInfo
        ''' <summary>
        ''' Ten Long fields in this order, so the struct's layout matches what mallinfo2 returns;
        ''' only InUseBytes and MappedBytes are read.
        ''' </summary>
        Public Arena, OrdinaryBlocks, SmallBlocks, MappedBlocks, MappedBytes, Unused, FreeSmallBytes, InUseBytes, FreeBytes, KeepCost As Long
    End Structure

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function mallinfo2() As MallocInfo
    End Function

    ''' <summary>Native bytes in use once the bitmaps that nothing holds have been finalized.</summary>
    Private Shared Function NativeBytesInUse() As Long
        ' Three rounds, because objects released by one round of finalizers can only be collected
        ' in the next.
        For i = 1 To 3
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next
        Dim info = mallinfo2()
        ' Mapped bytes are added because glibc serves large blocks, such as the pixels of an 800 x
        ' 600 bitmap, by mmap outside the heap counts.
        Return info.InUseBytes + info.MappedBytes
    End Function

    <Fact>
    Public Sub AFillGivesBackTheBitmapsItMade()
        Using program As New Running()
            ShowHouse(program)
            ' One fill is made before the baseline, so the count compares repeated fills against a
            ' state where a fill has already happened.
            FillBlue(program, 250, 450)
            Dim before = NativeBytesInUse()
            ' Five kept fills at 800 x 600 x 4 = 1,920,000 bytes per buffer would add about 19 MB;
            ' the bound of 4,000,000 allows roughly one fill's pair, and the lower bound
            ' Long.MinValue lets usage shrink.
            For i = 1 To 5
                program.Handle("Canvas_MouseDown", Running.Mouse(MouseButtons.Left, 250, 450))
            Next
            ' Each 800 x 600 fill makes a copy of the picture and a DIB section of 1.9 MB each.
            Assert.InRange(NativeBytesInUse() - before, Long.MinValue, 4000000L)
        End Using
    End Sub

    <Fact>
    Public Sub WithAnEmptyCupOrOnAnOutlineTheBrushFillsNothing()
        Using program As New Running()
            ShowHouse(program)
            ' The brush is chosen while the cup is still empty, so the press must leave the wall
            ' white and NeedSave False.
            program.Handle("Brush_Click")
            program.Handle("Canvas_MouseDown", Running.Mouse(MouseButtons.Left, 250, 450))
            Assert.Equal(White, program.Pixel(250, 450).ToArgb())
            Assert.False(CBool(program.Field("NeedSave")))
            ' This press lands on the outline itself, so neither side of it is filled.
            FillBlue(program, 200, 450)
            Assert.Equal(White, program.Pixel(250, 450).ToArgb())
            Assert.Equal(White, program.Pixel(150, 450).ToArgb())
            Assert.Equal(Black, program.Pixel(200, 450).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub EnteringTheCanvasWithInkInTheCupTakesTheBrushUnlessPenOrEraserIsChosen()
        Using program As New Running()
            ' Choosing red only picks the ink; the cup is still empty, so entering the canvas
            ' gives cursor 3, and only after the pour does entering give cursor 8.
            program.Handle("Ink_R_MouseClick", Running.Mouse(MouseButtons.Left))
            program.Handle("Canvas_MouseEnter")
            Assert.Same(program.Form.MyCustomCursor(3), program.Run(Function() program.Form.Cursor))
            program.Handle("Cup_Ink_MouseDown", Running.Mouse(MouseButtons.Left))
            program.Handle("Canvas_MouseEnter")
            Assert.Same(program.Form.MyCustomCursor(8), program.Run(Function() program.Form.Cursor))
            program.Handle("Canvas_MouseLeave")
            Assert.Same(program.Form.MyCustomCursor(3), program.Run(Function() program.Form.Cursor))
            ' Once the pen is chosen, entering gives cursor 9 even with ink in the cup.
            program.Handle("Pen_Click")
            program.Handle("Canvas_MouseEnter")
            Assert.Same(program.Form.MyCustomCursor(9), program.Run(Function() program.Form.Cursor))
        End Using
    End Sub

    <Fact>
    Public Sub PenStrokesAreBlackEraserStrokesWhiteAndBothStayInThePicture()
        Using program As New Running()
            ShowHouse(program)
            program.Handle("Pen_Click")
            ' Pen5 sets width 8 (see the width table below), so the stroke along row 560 stays
            ' clear of row 580, 20 pixels down.
            program.Handle("Pen5_click")
            Stroke(program, 100, 300, 560)
            Assert.Equal(Black, program.Pixel(200, 560).ToArgb())
            Assert.Equal(White, program.Pixel(200, 580).ToArgb())
            program.Handle("Eraser_Click")
            ' The eraser pass from 190 to 210 whitens (200, 560) while the earlier pen stroke at
            ' 120 stays black, so both strokes are kept in the picture.
            Stroke(program, 190, 210, 560)
            Assert.Equal(White, program.Pixel(200, 560).ToArgb())
            Assert.Equal(Black, program.Pixel(120, 560).ToArgb())
            Assert.True(CBool(program.Field("NeedSave")))
        End Using
    End Sub

    <Theory>
    <InlineData(1, 2)>
    <InlineData(14, 21)>
    Public Sub APenClickLeavesADotOfOneAndAHalfWidthsAndAtLeastTwoPixels(ByVal width As Integer, ByVal size As Integer)
        Using program As New Running()
            ShowHouse(program)
            program.Handle("Pen_Click")
            ' The width is set straight in the field, bypassing the width buttons, to test widths
            ' 1 and 14 directly.
            program.Field("myPenWidth") = CByte(width)
            program.Handle("Canvas_MouseDown", Running.Mouse(MouseButtons.Left, 400, 570))
            program.Handle("Canvas_MouseUp", Running.Mouse(MouseButtons.Left, 400, 570))
            ' Dark pixels are counted across x 370 to 429 on the click row, or on the row above it
            ' for width 1; the expected sizes are 1 x 1.5 raised to at least 2, and 14 x 1.5 = 21,
            ' each allowed to be off by one.
            Dim dark = Enumerable.Range(370, 60).Count(Function(x) program.Pixel(x, 570 - If(width = 1, 1, 0)).GetBrightness() < 0.5)
            Assert.InRange(dark, size - 1, size + 1)
        End Using
    End Sub

    <Theory>
    <InlineData("Pen1", 1)>
    <InlineData("Pen2", 2)>
    <InlineData("Pen3", 4)>
    <InlineData("Pen4", 6)>
    <InlineData("Pen5", 8)>
    <InlineData("Pen6", 10)>
    <InlineData("Pen7", 12)>
    <InlineData("Pen8", 14)>
    Public Sub APenWidthButtonSetsItsWidthAndOnlyItIsOn(ByVal button As String, ByVal width As Integer)
        Using program As New Running()
            program.Handle(button & "_click")
            Assert.Equal(width, CInt(program.Field("myPenWidth")))
            For i = 1 To 8
                ' Pen1 to Pen8 are read as non-public instance properties, as Windows Forms
                ' controls declared WithEvents are.
                Dim box = CType(program.Form.GetType().GetProperty("Pen" & i, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(program.Form), PictureBox)
                ' The tag is the resource name the picture came from, so exactly the clicked
                ' button should show its On picture and the other seven their Off picture.
                Assert.Equal(String.Format("Pen_{0}_{1}", i, If("Pen" & i = button, "On", "Off")), program.Shows(box))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub HoveringAPenWidthLightsItUntilThePointerLeaves()
        Using program As New Running()
            program.Handle("Pen7_MouseEnter")
            Assert.Equal("Pen_7_On", program.Shows(program.Form.Pen7))
            ' Hovering leaves Pen1, the selected width 1, still lit, and leaving turns only Pen7
            ' off without changing myPenWidth.
            Assert.Equal("Pen_1_On", program.Shows(program.Form.Pen1))
            program.Handle("Pen7_Mouseleave")
            Assert.Equal("Pen_7_Off", program.Shows(program.Form.Pen7))
            Assert.Equal(1, CInt(program.Field("myPenWidth")))
        End Using
    End Sub

    <Fact>
    Public Sub UndoGoesBackToBeforeTheLastFillAndRedoForwardAgain()
        Using program As New Running()
            ShowHouse(program)
            FillBlue(program, 250, 450)
            ' Undo after the single fill returns the wall to white, and redo brings the blue back.
            program.Handle("Undo_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal(White, program.Pixel(250, 450).ToArgb())
            program.Handle("Redo_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal(Blue, program.Pixel(250, 450).ToArgb())
        End Using
    End Sub
End Class
