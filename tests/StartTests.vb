Public Class StartTests

    <Fact>
    Public Sub StartShowsARandomPictureOfThePicturesFolderWithTheArrowChosen()
        Using program As New Running()
            Dim names = CType(program.Field("m_FileName"), ArrayList)
            Assert.Equal(3, names.Count)
            Assert.Equal(800, program.Run(Function() program.Form.Canvas.Image.Width))
            Assert.Same(program.Form.MyCustomCursor(1), program.Run(Function() program.Form.Cursor))
            Assert.Equal("Arrow_G", program.Shows(program.Form.Arrow))
            Assert.Equal("20%", program.Run(Function() program.Form.LabelGraph.Text))
            Assert.Equal(10, program.Form.MyCustomCursor.Skip(1).Select(Function(c) c.Handle).Distinct().Count())
        End Using
    End Sub
End Class
