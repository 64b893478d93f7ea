''' <summary>
''' Drives the form's event handlers by name and checks the cursor and button pictures each tool
''' choice, ink choice, right click and hover leaves behind. The InlineData rows pair the
''' MyCustomCursor slots with actions: 1 arrow, 2 on hover, 3 to 7 the inks, 8 brush, 9 pen, 10
''' eraser. Every case starts a fresh program in a Using block, so no state carries from one case to
''' the next. Pictures are compared by the name Shows returns, where a _G suffix marks the
''' highlighted button or the full well.
''' </summary>
Public Class ToolTests

    <Theory>
    <InlineData("Arrow_Click", 1, "Arrow", "Arrow_G")>
    <InlineData("Brush_Click", 8, "Brush", "Brush_G")>
    <InlineData("Pen_Click", 9, "Pen", "Pen_G")>
    <InlineData("Eraser_Click", 10, "Eraser", "Eraser_G")>
    Public Sub ChoosingAToolSetsItsCursorAndHighlightsOnlyItsButton(ByVal handler As String, ByVal slot As Integer, ByVal button As String, ByVal picture As String)
        Using program As New Running()
            ' An ink is chosen first so the last assert can prove that choosing a tool takes the
            ' ink well's highlight away again.
            program.Handle("Ink_R_MouseClick", Running.Mouse(MouseButtons.Left))
            program.Handle(handler)
            Assert.Same(program.Form.MyCustomCursor(slot), program.Run(Function() program.Form.Cursor))
            For Each tool In {"Arrow", "Brush", "Pen", "Eraser"}
                ' The buttons are non-public properties, fetched by reflection from their names.
                Dim box = CType(program.Form.GetType().GetProperty(tool, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(program.Form), PictureBox)
                ' Only the chosen button shows its _G picture; for the Brush row, Brush shows
                ' Brush_G while Arrow, Pen and Eraser keep their own names.
                Assert.Equal(If(tool = button, picture, tool), program.Shows(box))
            Next
            Assert.Equal("Ink_R", program.Shows(program.Form.Ink_R))
        End Using
    End Sub

    <Theory>
    <InlineData("Ink_R_MouseClick", 3, "Ink_R")>
    <InlineData("Ink_Y_MouseClick", 4, "Ink_Y")>
    <InlineData("Ink_B_MouseClick", 5, "Ink_B")>
    <InlineData("Ink_W_MouseClick", 6, "Ink_W")>
    <InlineData("Ink_K_MouseClick", 7, "Ink_K")>
    Public Sub ChoosingAnInkSetsItsCursorAndShowsItsWellFull(ByVal handler As String, ByVal slot As Integer, ByVal well As String)
        Using program As New Running()
            program.Handle(handler, Running.Mouse(MouseButtons.Left))
            Assert.Same(program.Form.MyCustomCursor(slot), program.Run(Function() program.Form.Cursor))
            For Each ink In {"Ink_R", "Ink_Y", "Ink_B", "Ink_W", "Ink_K"}
                Dim box = CType(program.Form.GetType().GetProperty(ink, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(program.Form), PictureBox)
                ' The chosen well shows the shared Ink_G picture, not one named after its colour.
                Assert.Equal(If(ink = well, "Ink_G", ink), program.Shows(box))
            Next
            ' Choosing an ink leaves the arrow button plain, even though the arrow was the
            ' starting tool.
            Assert.Equal("Arrow", program.Shows(program.Form.Arrow))
        End Using
    End Sub

    <Theory>
    <InlineData("ColorMixer2_MouseDown")>
    <InlineData("Panel1_MouseDown")>
    <InlineData("Panel2_MouseDown")>
    <InlineData("Panel3_MouseDown")>
    <InlineData("Panel4_MouseDown")>
    <InlineData("Frame_MouseDown")>
    <InlineData("Cup_MouseClick")>
    <InlineData("Cup_Ink_MouseDown")>
    <InlineData("Graph_1_MouseClick")>
    <InlineData("R_Graph_MouseClick")>
    <InlineData("Y_Graph_MouseClick")>
    <InlineData("B_Graph_MouseClick")>
    <InlineData("Ink_Y_MouseClick")>
    <InlineData("Canvas_MouseDown")>
    Public Sub ARightClickReturnsToTheArrowAndALeftClickDoesNot(ByVal handler As String)
        Using program As New Running()
            ' The pen is chosen first so a left click can be shown to keep slot 9.
            program.Handle("Pen_Click")
            program.Handle(handler, Running.Mouse(MouseButtons.Left))
            ' Ink handlers are skipped here, since a left click on an ink well itself changes the
            ' cursor to that ink's slot.
            If Not handler.StartsWith("Ink_") Then Assert.Same(program.Form.MyCustomCursor(9), program.Run(Function() program.Form.Cursor))
            program.Handle(handler, Running.Mouse(MouseButtons.Right))
            ' Any right click goes back to slot 1, highlights the arrow and leaves the pen button
            ' plain.
            Assert.Same(program.Form.MyCustomCursor(1), program.Run(Function() program.Form.Cursor))
            Assert.Equal("Arrow_G", program.Shows(program.Form.Arrow))
            Assert.Equal("Pen", program.Shows(program.Form.Pen))
        End Using
    End Sub

    <Theory>
    <InlineData("Pen3")>
    <InlineData("Cup_Full_Empty")>
    <InlineData("Arrow_Back")>
    <InlineData("Arrow_Forward")>
    <InlineData("Graph_2")>
    <InlineData("About")>
    <InlineData("SaveFileAs")>
    <InlineData("OpenFile")>
    <InlineData("CloseForm")>
    <InlineData("Undo")>
    <InlineData("Redo")>
    <InlineData("Help")>
    <InlineData("Printer")>
    Public Sub HoveringAButtonShowsTheHandAndLeavingRestoresTheCursor(ByVal button As String)
        Using program As New Running()
            ' The eraser is chosen so that leaving must restore slot 10, not the default arrow.
            program.Handle("Eraser_Click")
            program.Handle(button & "_MouseEnter")
            Assert.Same(program.Form.MyCustomCursor(2), program.Run(Function() program.Form.Cursor))
            program.Handle(button & "_MouseLeave")
            Assert.Same(program.Form.MyCustomCursor(10), program.Run(Function() program.Form.Cursor))
        End Using
    End Sub
End Class
