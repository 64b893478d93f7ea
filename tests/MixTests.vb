''' <summary>
''' Tests of the ink mixing. Pour chooses an ink and presses the cup a given number of times, Mix
''' reads the red, yellow and blue quantities r1, y1 and b1, and Bars reads each gauge bar's height
''' and bottom. From these the tests trace how a first ink sets a quantity of 1 and each later ink
''' adds the InkQty step of 0.2, capped at 1, while white lowers and black raises all three. The
''' resulting fill colour m_FillColor, the cup picture, the corners of subinterp, and how the InkQty
''' gauge wraps and picks its picture are checked too.
''' </summary>
Public Class MixTests

    Private Shared Sub Pour(ByVal program As Running, ByVal ink As String, Optional ByVal times As Integer = 1)
        program.Handle("Ink_" & ink & "_MouseClick", Running.Mouse(MouseButtons.Left))
        For i = 1 To times
            program.Handle("Cup_Ink_MouseDown", Running.Mouse(MouseButtons.Left))
        Next
    End Sub

    Private Shared Function Mix(ByVal program As Running) As Single()
        Return {CSng(program.Field("r1")), CSng(program.Field("y1")), CSng(program.Field("b1"))}
    End Function

    Private Shared Function Bars(ByVal program As Running) As Integer()
        ' Flattened as R height, R bottom, Y height, Y bottom, B height, B bottom; the bottoms
        ' stay at 237, so a bar grows upward, and the heights follow 1 + 70 x quantity, e.g. 1.0
        ' gives 71 and 0.2 gives 15.
        Return program.Run(Function() {program.Form.R_Graph, program.Form.Y_Graph, program.Form.B_Graph}.SelectMany(Function(b) {b.Height, b.Bottom}).ToArray())
    End Function

    <Fact>
    Public Sub BlueInkIntoTheEmptyCupFillsTheCupWithBlueAndRaisesItsBar()
        Using program As New Running()
            Pour(program, "B")
            Dim blue = Color.FromArgb(41, 95, 153)
            Assert.Equal(blue, CType(program.Field("m_FillColor"), Color))
            ' (44, 32) is a point inside the cup picture that is painted with the mixed colour.
            Assert.Equal(blue.ToArgb(), program.Run(Function() CType(program.Form.Cup_Ink.Image, Bitmap).GetPixel(44, 32).ToArgb()))
            Assert.Equal({1, 237, 1, 237, 71, 237}, Bars(program))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyingTheCupResetsTheMixAndTheNextInkStartsAFreshOne()
        Using program As New Running()
            ' Two blue pours are made before emptying, so the reset is checked from a mix that is
            ' already full.
            Pour(program, "B", 2)
            program.Handle("Cup_Full_Empty_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.Equal({0F, 0F, 0F}, Mix(program))
            Assert.Equal(Color.FromArgb(255, 255, 255), CType(program.Field("m_FillColor"), Color))
            Assert.Equal("Cup_Ink_Empty", program.Shows(program.Form.Cup_Ink))
            Assert.Equal({1, 237, 1, 237, 1, 237}, Bars(program))
            Assert.False(CBool(program.Field("CupInkStatus")))
            Pour(program, "Y")
            ' After emptying, yellow counts as a first ink again and gets the full quantity 1, not
            ' the 0.2 step.
            Assert.Equal({0F, 1.0F, 0F}, Mix(program))
            Assert.Equal(Color.FromArgb(255, 255, 0), CType(program.Field("m_FillColor"), Color))
        End Using
    End Sub

    <Fact>
    Public Sub LaterInksAddTheQuantityCappedAtOneWhileWhiteThinsAndBlackDarkensAllThree()
        Using program As New Running()
            ' White into an empty cup sets CupInkStatus yet leaves every quantity at 0, so the
            ' next blue is a later ink and adds only 0.2.
            Pour(program, "W")
            Assert.Equal({0F, 0F, 0F}, Mix(program))
            Assert.True(CBool(program.Field("CupInkStatus")))
            Pour(program, "B")
            Assert.Equal({0F, 0F, 0.2F}, Mix(program))
            ' The blend follows a smoothstep, not a straight line, between the corner colours.
            Assert.Equal(Color.FromArgb(232, 238, 244), CType(program.Field("m_FillColor"), Color))
            Assert.Equal({1, 237, 1, 237, 15, 237}, Bars(program))
            ' Five more blue pours would reach 0.2 + 5 x 0.2 = 1.2, which is capped at 1.0.
            Pour(program, "B", 5)
            Assert.Equal({0F, 0F, 1.0F}, Mix(program))
            Pour(program, "W")
            ' White lowers blue from 1.0 to 0.8 while the zeros stay at 0; black then adds 0.2 to
            ' each, giving 0.2, 0.2 and 1.0 after the cap.
            Assert.Equal({0F, 0F, 0.8F}, Mix(program))
            Pour(program, "K")
            Assert.Equal({0.2F, 0.2F, 1.0F}, Mix(program))
            Assert.Equal({15, 237, 15, 237, 71, 237}, Bars(program))
        End Using
    End Sub

    <Fact>
    Public Sub AClickWithNoInkLeavesTheCupEmpty()
        Using program As New Running()
            ' The brush is chosen without any ink, so pressing the cup has nothing to pour.
            program.Handle("Brush_Click")
            program.Handle("Cup_Ink_MouseDown", Running.Mouse(MouseButtons.Left))
            Assert.False(CBool(program.Field("CupInkStatus")))
            Assert.Equal("Cup_Ink_Empty", program.Shows(program.Form.Cup_Ink))
        End Using
    End Sub

    <Fact>
    Public Sub TheCornersOfTheMixAreTheInkColoursRoundedDown()
        Using program As New Running()
            Dim corners = {
                ({0, 0, 0}, Color.FromArgb(255, 255, 255)), ({1, 0, 0}, Color.FromArgb(255, 0, 0)),
                ({0, 1, 0}, Color.FromArgb(255, 255, 0)), ({0, 0, 1}, Color.FromArgb(41, 95, 153)),
                ({1, 1, 0}, Color.FromArgb(255, 127, 0)), ({1, 0, 1}, Color.FromArgb(127, 0, 127)),
                ({0, 1, 1}, Color.FromArgb(0, 168, 50)), ({1, 1, 1}, Color.FromArgb(50, 23, 0))}
            For Each corner In corners
                ' subinterp is called straight with each 0/1 triple, as Single values, and leaves
                ' its result in m_FillColor.
                program.Run(Sub() Running.Method("subinterp").Invoke(program.Form, {CSng(corner.Item1(0)), CSng(corner.Item1(1)), CSng(corner.Item1(2))}))
                Assert.Equal(corner.Item2, CType(program.Field("m_FillColor"), Color))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ALeftClickOnTheGaugeRaisesTheInkQuantityByFivePercent()
        Using program As New Running()
            program.Handle("Graph_2_MouseDown", Running.Mouse(MouseButtons.Left))
            ' The gauge starts at 20%, so one left click gives 0.25; the last argument compares to
            ' 3 decimal places.
            Assert.Equal(0.25F, CSng(program.Field("InkQty")), 3)
            Assert.Equal("25%", program.Run(Function() program.Form.LabelGraph.Text))
        End Using
    End Sub

    <Fact>
    Public Sub TheInkQuantityWrapsAtBothEndsAndPicksItsGauge()
        Using program As New Running()
            ' Traced from 20%: three right clicks reach 5%, one more wraps to 100%, a left click
            ' wraps back to 5%, six more give 35%, then 40% and on to 70%, and one right click
            ' gives 65%; the gauge shows InkQty_3 up to 35%, InkQty_2 at 40% and 65%, and InkQty_1
            ' at 70% and 100%.
            Dim steps = {
                (MouseButtons.Right, 3, "5%", "InkQty_3"), (MouseButtons.Right, 1, "100%", "InkQty_1"),
                (MouseButtons.Left, 1, "5%", "InkQty_3"), (MouseButtons.Left, 6, "35%", "InkQty_3"),
                (MouseButtons.Left, 1, "40%", "InkQty_2"), (MouseButtons.Left, 6, "70%", "InkQty_1"),
                (MouseButtons.Right, 1, "65%", "InkQty_2")}
            For Each [step] In steps
                For i = 1 To [step].Item2
                    program.Handle("Graph_2_MouseDown", Running.Mouse([step].Item1))
                Next
                Assert.Equal([step].Item3, program.Run(Function() program.Form.LabelGraph.Text))
                Assert.Equal([step].Item4, program.Shows(program.Form.Graph_2))
            Next
        End Using
    End Sub
End Class
