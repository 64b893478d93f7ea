' Runs a single-window paint program. A picture picked at random from the Pictures folder beside
' the executable is shown on a canvas, where the user draws with a pen or eraser and fills areas
' with a colour mixed in a cup from red, yellow, blue, white and black inks. The mouse cursor
' doubles as the current tool: every tool, ink and button handler sets Me.Cursor to one of the
' entries in MyCustomCursor, and the drawing and mixing handlers decide what to do by comparing
' Me.Cursor with those entries. Ink clicks change the amounts r1, y1 and b1, subinterp turns them
' into m_FillColor, and FloodFill paints that colour into the cup image and, with the brush, into
' the canvas. Strokes go straight to the screen and are then copied back into the canvas image by
' copyRect, which also provides the single-step undo and redo snapshots, the help background and
' the printout. NeedSave records unsaved changes, and closing, switching pictures and opening a
' file all offer to save first.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


''' <summary>
''' Cursor slots used throughout: 0 holds the cursor that was active when the mouse entered a
''' button, so MouseLeave can put it back. Slot 1 is the arrow, 2 the hand shown over buttons, 3 to
''' 7 the red, yellow, blue, white and black inks, 8 the fill brush, 9 the pen and 10 the eraser.
''' Slots 1 to 10 are filled once in the Load handler.
''' </summary>
Public Class ColorMixer2

#Region "Declarations"

#Region " APIs"


    ' Rasters codes
    Const SRCCOPY As Integer = &HCC0020
    ''' <summary>
    ''' Loads a cursor from a file on disk and returns its handle, or a zero handle on failure;
    ''' CreateCursor relies on that zero to detect errors.
    ''' </summary>
    Private Declare Unicode Function LoadCursorFromFile Lib "user32" Alias "LoadCursorFromFileW" _
        (ByVal filename As String) As IntPtr
    ''' <summary>
    ''' FloodFill passes fill type 1, which makes GDI spread the fill over all connected pixels that
    ''' share the given colour, rather than stop at a border colour.
    ''' </summary>
    Private Declare Function ExtFloodFill Lib "gdi32" (ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal crColor As Integer, ByVal wFillType As Integer) As Integer

    ' This API copies the screen 
    Private Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, _
   ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, _
   ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer

    ' This API creates a device-independent bitmap 
    Private Declare Function CreateDIBSection Lib "gdi32" (ByVal hdc As IntPtr, _
    ByRef pBitmapInfo As BITMAPINFOHEADER, ByVal un As Integer, ByRef lplpVoid As IntPtr, _
    ByVal handle As Integer, ByVal dw As Integer) As IntPtr

    ' This API creates a memory device context 
    Private Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As IntPtr) As IntPtr

    ' This API selects an object into the specified device context. 
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As IntPtr, _
   ByVal hObject As IntPtr) As IntPtr

    ' These APIs create brushes, read pixels and free memory 
    Private Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As IntPtr
    ''' <summary>
    ''' Flushes GDI's pending batch so that a BitBlt into a DIB section has reached its pixel memory
    ''' before the pixels are read back.
    ''' </summary>
    Private Declare Function GdiFlush Lib "gdi32" () As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Integer
    ''' <summary>
    ''' Returns the pixel as a COLORREF integer with red in the low byte, so 0 means pure black;
    ''' FloodFill tests against that value.
    ''' </summary>
    Private Declare Function GetPixel Lib "gdi32" (ByVal hdc As IntPtr, _
   ByVal X As Integer, ByVal Y As Integer) As Integer
    Private Declare Function DeleteDC Lib "gdi32" (ByVal hdc As IntPtr) As Integer


#End Region

#Region " Variables"
    ' --------------------------------------------------
    ' Declarations for Cursors
    ' --------------------------------------------------

    Public MyCustomCursor(10) As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Ink amounts in the cup, each from 0 to 1 and kept to two decimals by the cup handlers. All
    ''' zero is an empty or white cup, and all one is the black mix.
    ''' </summary>
    Private r1 As Single    ' Red Ink in the Color Mixer
    Private y1 As Single    ' Yellow Ink in the Color Mixer
    Private b1 As Single    ' Blue Ink in the Color Mixer
    ''' <summary>
    ''' Output of subinterp: each channel is a whole number from 0 to 255 stored as a Single, then
    ''' packed into m_FillColor.
    ''' </summary>
    Private r2 As Single    ' Red Value of the Mixed Color
    Private g2 As Single    ' Green Vallue of the Mixed Color
    Private b2 As Single    ' Blue Value of the Mixed Color
    ''' <summary>
    ''' Last pointer position of the current pen or eraser stroke. It is set on MouseDown and again
    ''' after each MouseMove, so the next move joins up with it.
    ''' </summary>
    Private oldX As Integer
    Private oldY As Integer

    ''' <summary>
    ''' Opacity of the stroke pen in MouseMove; 255 draws fully opaque.
    ''' </summary>
    Private myAlpha As Integer = 255
    ''' <summary>
    ''' Stroke colour: black for the pen and white for the eraser. It is chosen on MouseDown and
    ''' reused by every MouseMove of that stroke.
    ''' </summary>
    Private myUserColor As Color
    ''' <summary>
    ''' Stroke width in pixels. The pen buttons set only 1, 2, 4, 6, 8, 10, 12 or 14, which are the
    ''' values Switch_Pen can highlight.
    ''' </summary>
    Private myPenWidth As Byte = 1

    ''' <summary>
    ''' Colour used by both the cup and the bucket fill. It starts as white and is replaced on every
    ''' subinterp call.
    ''' </summary>
    Private m_FillColor As Color = System.Drawing.Color.White       ' Fill Color
    ''' <summary>
    ''' True once an ink has been put into the empty cup. While it is False, the first ink click
    ''' sets the amounts outright; once it is True, later clicks add to them. Only while it is True
    ''' does the canvas switch to the brush and fill with it.
    ''' </summary>
    Private CupInkStatus As Boolean = False                         ' Cup Ink Status
    ''' <summary>
    ''' Amount of ink each click adds or removes. The gauge control steps it by 0.05, between 0.05
    ''' and 1.
    ''' </summary>
    Private InkQty As Single = 0.2                                  ' New Feature

    ''' <summary>
    ''' Extra height in pixels of a full bar in the R, Y and B gauges, above their one-pixel
    ''' minimum.
    ''' </summary>
    Private Const Graph_H As Integer = 70
    ''' <summary>
    ''' Baseline shared by the three bars. It is the bottom edge of R_Graph as laid out in the
    ''' designer, captured at load before UpdateGraph first moves that bar.
    ''' </summary>
    Private Graph_Y0 As Integer

    ''' <summary>
    ''' Full paths of the pictures found at load. m_FileNameIndex points at the one on show and is
    ''' kept within 0 to Count - 1.
    ''' </summary>
    Private m_FileName As New ArrayList
    Private m_FileNameIndex As Integer = 0

    ''' <summary>
    ''' One-step history: UndoPaint is the canvas before the last stroke or fill, and RedoPaint is
    ''' the canvas after it. Each new action overwrites both, so only the latest action can be
    ''' undone.
    ''' </summary>
    Private UndoPaint As Bitmap
    Private RedoPaint As Bitmap
    ''' <summary>
    ''' Snapshot of the frame area taken when printing starts; the PrintPage handler draws from it.
    ''' </summary>
    Private Picture As Bitmap

    ''' <summary>
    ''' Set by any stroke or fill, and cleared by a completed save or by loading another picture.
    ''' Closing, changing and opening pictures check it to offer a save.
    ''' </summary>
    Private NeedSave As Boolean = False
#End Region

#Region "Structures"
    ' -------------------------------------------------- 
    ' Declarations for GDI rectangles 
    ' -------------------------------------------------- 

    Private Structure BITMAPINFOHEADER

        ''' <summary>
        ''' Field order and sizes follow the Win32 bitmap header so the structure can be passed
        ''' ByRef to CreateDIBSection. Nine Integers and two Shorts make Marshal.SizeOf return 40.
        ''' </summary>
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer

    End Structure

#End Region


#Region " Form Events "

#Region " At Load "

    ''' <summary>
    ''' Prepares the form before it is shown. Cursors are loaded first, because RefreshCursor and
    ''' every hover handler index MyCustomCursor; then come the pen and gauge images, and finally a
    ''' random starting picture.
    ''' </summary>
    Private Sub ColorMixer2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load Cursors from Resources
        Me.ReadCursorFromResources("Cursor_Arrow", My.Resources.Cursor_Arrow, 1)
        ' Slot 0 is left empty here; it is filled whenever the mouse enters a control that swaps
        ' in the hand cursor.
        Me.ReadCursorFromResources("Cursor_Hand", My.Resources.Cursor_Hand, 2)
        Me.ReadCursorFromResources("Cursor_Ink_R", My.Resources.Cursor_Ink_R, 3)
        Me.ReadCursorFromResources("Cursor_Ink_Y", My.Resources.Cursor_Ink_Y, 4)
        Me.ReadCursorFromResources("Cursor_Ink_B", My.Resources.Cursor_Ink_B, 5)
        Me.ReadCursorFromResources("Cursor_Ink_W", My.Resources.Cursor_Ink_W, 6)
        Me.ReadCursorFromResources("Cursor_Ink_K", My.Resources.Cursor_Ink_K, 7)
        Me.ReadCursorFromResources("Cursor_Brush", My.Resources.Cursor_Brush, 8)
        Me.ReadCursorFromResources("Cursor_Pen", My.Resources.Cursor_Pen, 9)
        Me.ReadCursorFromResources("Cursor_Eraser", My.Resources.Cursor_Eraser, 10)

        ' Set pen width 
        Switch_Pen(myPenWidth)

        ' Set the cursor and refresh cursor
        Me.Cursor = MyCustomCursor(1)
        Me.RefreshCursor()

        ' Draw the graph
        Me.RefreshGraph()

        ' Set Graph Y0
        Graph_Y0 = R_Graph.Location.Y + R_Graph.Height

        ' Search for pictures in the Picture folder and add it to a private array (m_FileName)
        Dim MyfileName As String
        ' The patterns end with an asterisk, so a name such as picture.png.old also matches. A
        ' missing Pictures folder makes GetFiles throw before the empty-list check below is
        ' reached.
        For Each MyfileName In My.Computer.FileSystem.GetFiles(Application.StartupPath & "\Pictures", FileIO.SearchOption.SearchTopLevelOnly, "*.bmp*", "*.jpg*", "*.gif*", "*.tif*", "*.tiff*", "*.png*", "*.wmf*")
            m_FileName.Add(MyfileName)
        Next

        m_FileName.TrimToSize()

        ' With no pictures there is nothing to show, so the form closes directly from Load.
        If m_FileName.Count < 1 Then
            MessageBox.Show("There are no files in the Picture folder. Exiting...")
            Me.Close()
        Else

            ' Set Random Number
            Randomize()

            ' Index of files loaded from Picture folder
            m_FileNameIndex = Int(m_FileName.Count * Rnd())

            ' Randomly set an image from a Picture folder 
            Canvas.ImageLocation = m_FileName(m_FileNameIndex)
            ' m_FileNameIndex comes from Int(Count * Rnd()), and Rnd is always below 1, so the
            ' index lies in 0 to Count - 1; with 5 files and Rnd 0.93 it is Int(4.65) = 4. The
            ' undo snapshot is loaded from the same file rather than read back from the
            ' PictureBox, and UndoPaint and RedoPaint refer to one Bitmap until the first stroke
            ' or fill replaces them.
            UndoPaint = Bitmap.FromFile(m_FileName(m_FileNameIndex))
            RedoPaint = UndoPaint
        End If

    End Sub

#End Region

#Region " At Closing "
    ''' <summary>
    ''' Offers to save before closing. Yes opens the save dialog, and the close is cancelled if that
    ''' dialog is dismissed without a name; No closes without saving; Cancel keeps the form open.
    ''' </summary>
    Private Sub ColorMixer2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim myReply As DialogResult
        Dim FlagSaveOk As Boolean = True

        If NeedSave Then
            myReply = MessageBox.Show("Do you want to save the changes of your picture?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

            If myReply = DialogResult.Yes Then
                FlagSaveOk = SaveFileAsReq()
            End If

            ' FlagSaveOk can only be False after Yes, so together the two tests keep the form open
            ' after a failed save or after Cancel.
            If Not FlagSaveOk Or myReply = DialogResult.Cancel Then
                e.Cancel = True
            End If

        End If
    End Sub

#End Region

#Region " At MouseDown"
    ''' <summary>
    ''' Right-clicking a bare part of the form drops back to the arrow tool; the panels, frame, cup
    ''' and gauges repeat the same reset.
    ''' </summary>
    Private Sub ColorMixer2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If
    End Sub
#End Region


#End Region

#Region " Functions and Sub"

    ' --------------------------------------------------
    ' Create New Cursor from Resource
    ' --------------------------------------------------

    Private Sub ReadCursorFromResources(ByVal CursorName As String, ByVal b() As Byte, ByVal Index As Byte)
        ' Turns a cursor resource into a Cursor by way of a temporary file, because
        ' LoadCursorFromFile reads only from disk. The file is named after CursorName in the temp
        ' folder, and if such a file already exists its contents are used instead of b. Index is
        ' the MyCustomCursor slot to fill and must lie in 0 to 10.
        Dim myCursorPath As String
        If Not (File.Exists(Path.GetTempPath() + CursorName)) Then
            Dim objfilestream As FileStream = File.Create(Path.GetTempPath() + CursorName)
            objfilestream.Write(b, 0, b.Length)
            objfilestream.Close()
        End If

        myCursorPath = Path.GetTempPath() + CursorName
        ' If CreateCursor fails, this slot holds Nothing.
        MyCustomCursor(Index) = CreateCursor(myCursorPath)

        ' Delete temporary Cursor File from Disk
        File.Delete(myCursorPath)

    End Sub

    ''' <summary>
    ''' Wraps LoadCursorFromFile. A zero handle is turned into an exception so that the message box
    ''' reports it, and the caller then receives Nothing rather than an exception.
    ''' </summary>
    Public Function CreateCursor(ByVal filename As String) As System.Windows.Forms.Cursor
        Dim cHandle As IntPtr
        Dim TempCursor As System.Windows.Forms.Cursor = Nothing

        ' Use a try block in case APIs fail 
        Try

            ' Call LoadCursorFromFile API, passing path to cursor 
            cHandle = LoadCursorFromFile(filename)

            ' If handle is valid, create new Cursor 
            If Not IntPtr.Zero.Equals(cHandle) Then
                TempCursor = New Cursor(cHandle)
            Else
                Throw New ApplicationException("Could not create cursor from file " + filename)
            End If
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try

        ' Return new cursor to caller 
        Return TempCursor

    End Function

    Private Sub RefreshCursor()
        ' Highlights the toolbar picture that matches the active cursor by showing its _G image,
        ' and restores the plain image on all the others. Cursor equality picks the branch, so
        ' when the hand cursor is active no case matches and the toolbar stays as it was.
        Select Case Me.Cursor
            Case Is = MyCustomCursor(1)
                '_Cursor_Arrow
                Arrow.Image = My.Resources.Arrow_G
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(3)
                '_Cursor_Ink_R
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_G
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(4)
                '_Cursor_Ink_Y
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_G
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(5)
                '_Cursor_Ink_B
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_G
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(6)
                '_Cursor_Ink_W
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_G
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(7)
                '_Cursor_Ink_K
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_G

            Case Is = MyCustomCursor(8)
                '_Cursor_Brush
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush_G
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(9)
                '_Cursor_Pen
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen_G
                Eraser.Image = My.Resources.Eraser

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

            Case Is = MyCustomCursor(10)
                '_Cursor_Eraser
                Arrow.Image = My.Resources.Arrow
                Brush.Image = My.Resources.Brush
                Pen.Image = My.Resources.Pen
                Eraser.Image = My.Resources.Eraser_G

                Ink_R.Image = My.Resources.Ink_R
                Ink_Y.Image = My.Resources.Ink_Y
                Ink_B.Image = My.Resources.Ink_B
                Ink_W.Image = My.Resources.Ink_W
                Ink_K.Image = My.Resources.Ink_K

        End Select

    End Sub


    ''' <summary>
    ''' Picks the gauge picture by amount: up to 0.35, from 0.7, or in between. The label shows a
    ''' rounded percentage, so 0.2 shows "20%". The amount is rounded the same way before it is
    ''' compared, because repeated steps of 0.05 drift off the exact values.
    ''' </summary>
    Private Sub RefreshGraph()
        Select Case CSng(Math.Round(InkQty, 2))
            Case Is <= 0.35F
                Graph_2.Image = My.Resources.InkQty_3
            Case Is >= 0.7F
                Graph_2.Image = My.Resources.InkQty_1
            Case Else
                Graph_2.Image = My.Resources.InkQty_2
        End Select

        LabelGraph.Text = Math.Round(InkQty * 100) & "%"
    End Sub

#End Region

#Region "Draw on Canvas"

#Region " At MouseEnter"
    ''' <summary>
    ''' Remembers the active tool so MouseLeave can restore it. With ink in the cup, entering the
    ''' canvas with the arrow or an ink cursor turns the cursor into the brush; the pen and eraser
    ''' stay as they are.
    ''' </summary>
    Private Sub Canvas_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Canvas.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        If Me.CupInkStatus And Me.Cursor <> MyCustomCursor(9) And Me.Cursor <> MyCustomCursor(10) Then Me.Cursor = MyCustomCursor(8)
    End Sub
#End Region

#Region " At MouseLeave "
    ''' <summary>
    ''' Puts back the cursor stored on entry, except when the arrow is active, so a right-click
    ''' reset made inside the canvas survives leaving it.
    ''' </summary>
    Private Sub Canvas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Canvas.MouseLeave
        If Me.Cursor <> MyCustomCursor(1) Then Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#Region " MouseDown "
    ''' <summary>
    ''' Starts an action on the canvas according to the active cursor: a bucket fill, or the first
    ''' dot of a pen or eraser stroke. A right click returns to the arrow in any mode.
    ''' </summary>
    Private Sub Canvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Canvas.MouseDown

        Dim myBrush As SolidBrush
        Dim myGraphics As Graphics


        ' Filling needs both the brush cursor and ink in the cup. The screen copy taken just
        ' before the fill becomes the undo state.
        If Me.Cursor = MyCustomCursor(8) And e.Button = MouseButtons.Left And Me.CupInkStatus Then
            ' Fill Mode
            UndoPaint = copyRect(Canvas, New RectangleF(0, 0, Canvas.Width, Canvas.Height))

            oldX = e.X
            oldY = e.Y

            ' The click position is used directly as the pixel position in the image, so the fill
            ' lands where clicked only when the picture is drawn unscaled from the control's
            ' top-left corner. FloodFill returns a new bitmap through its ByRef parameter, and VB
            ' writes that bitmap back into Canvas.Image.
            FloodFill(Canvas.Image, m_FillColor, New Point(e.X, e.Y))

            NeedSave = True

            ' Invalidate followed by Update repaints at once, so the screen already shows the fill
            ' when copyRect reads it back for the redo snapshot below.
            Canvas.Invalidate()
            Canvas.Update()


            RedoPaint = copyRect(Canvas, New RectangleF(0, 0, Canvas.Width, Canvas.Height))
        End If


        ' The pen and eraser differ only in colour. This first dot is drawn straight to the screen
        ' and becomes part of the image only when MouseUp copies the screen back.
        If Me.Cursor = MyCustomCursor(9) And e.Button = MouseButtons.Left Then
            ' Pen Mode 

            ' Reset Stack Undo-Redo
            UndoPaint = copyRect(Canvas, New RectangleF(0, 0, Canvas.Width, Canvas.Height))


            Me.myUserColor = Color.Black
            Me.oldX = e.X
            Me.oldY = e.Y

            myGraphics = Canvas.CreateGraphics()
            myBrush = New SolidBrush(Me.myUserColor)

            Dim TempSize As Integer

            ' Dot diameter is Int(1.5 × width), with a minimum of 2. Width 1 gives Int(1.5) = 1,
            ' which is raised to 2; width 4 gives 6; width 14 gives 21.
            TempSize = Int(Me.myPenWidth + Me.myPenWidth / 2)
            If TempSize < 2 Then
                TempSize = 2
            End If

            ' Top-left corner that centres the dot on the click; for a click at (50, 40) with size
            ' 6 it is (47, 37).
            Dim TempX As Integer = Int(Me.oldX - TempSize / 2)
            Dim TempY As Integer = Int(Me.oldY - TempSize / 2)

            With myGraphics
                .PixelOffsetMode = PixelOffsetMode.HighQuality
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .FillEllipse(myBrush, TempX, TempY, TempSize, TempSize)
            End With

            myBrush.Dispose()
            myGraphics.Dispose()

        End If

        ' Same steps as the pen, but painting white, so an erased area shows white rather than the
        ' picture underneath.
        If Me.Cursor = MyCustomCursor(10) And e.Button = MouseButtons.Left Then
            ' Eraser Mode 

            ' Reset Stack Undo-Redo
            UndoPaint = copyRect(Canvas, New RectangleF(0, 0, Canvas.Width, Canvas.Height))


            Me.myUserColor = Color.White
            Me.oldX = e.X
            Me.oldY = e.Y

            myGraphics = Canvas.CreateGraphics()
            myBrush = New SolidBrush(Me.myUserColor)

            Dim TempSize As Integer

            TempSize = Int(Me.myPenWidth + Me.myPenWidth / 2)
            If TempSize < 2 Then
                TempSize = 2
            End If

            Dim TempX As Integer = Int(Me.oldX - TempSize / 2)
            Dim TempY As Integer = Int(Me.oldY - TempSize / 2)

            With myGraphics
                .PixelOffsetMode = PixelOffsetMode.HighQuality
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                .FillEllipse(myBrush, TempX, TempY, TempSize, TempSize)
            End With

            myBrush.Dispose()
            myGraphics.Dispose()

        End If


        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub
#End Region

#Region " At MouseUp "

    ''' <summary>
    ''' Ends a pen or eraser stroke by copying the screen, which holds the strokes drawn through
    ''' CreateGraphics, into a bitmap that becomes the redo state.
    ''' </summary>
    Private Sub Canvas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Canvas.MouseUp
        If Me.Cursor = MyCustomCursor(9) Or Me.Cursor = MyCustomCursor(10) Then

            ' Draw the Canvas
            RedoPaint = copyRect(Canvas, New RectangleF(0, 0, Canvas.Width, Canvas.Height))

            ' Making that snapshot the canvas image is what keeps the stroke; otherwise the next
            ' repaint of the PictureBox would draw the old image over it.
            Canvas.Image = RedoPaint

            NeedSave = True
        End If
    End Sub

#End Region

#Region " At MouseMove "
    ''' <summary>
    ''' While the left button is held, joins the previous pointer position to the current one with a
    ''' chain of small circles, so fast moves leave no gaps.
    ''' </summary>
    Private Sub Canvas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Canvas.MouseMove

        ' Draw a line formed by multiple ellipses beetwen the last point and the current position
        If (Me.Cursor = MyCustomCursor(9) Or Me.Cursor = MyCustomCursor(10)) And e.Button = MouseButtons.Left Then

            Dim X As Integer
            Dim Y As Integer
            Dim TempSize As Integer
            Dim myGraphics As Graphics
            Dim myPen As Pen
            Dim myDist As Single = Math.Sqrt(Math.Abs(oldX - e.X) * Math.Abs(oldX - e.X) + Math.Abs(oldY - e.Y) * Math.Abs(oldY - e.Y))
            Dim JJ As Single
            ' The step count is distance / (width / 2) + 1, so circles fall about half a pen width
            ' apart. p1 and p2 are the per-step offsets that walk from the current point back
            ' toward the previous one. Example: width 4, moving from (10, 10) to (20, 10), gives
            ' distance 10, p = 6, p1 = -10 / 6 ≈ -1.67 and p2 = 0.
            Dim p As Single = myDist / (Me.myPenWidth / 2) + 1
            Dim p1 As Single = (oldX - e.X) / p
            Dim p2 As Single = (oldY - e.Y) / p

            myGraphics = Canvas.CreateGraphics()

            myPen = New Pen(Color.FromArgb(Me.myAlpha, Me.myUserColor), Me.myPenWidth)

            With myGraphics
                .PixelOffsetMode = PixelOffsetMode.HighQuality
                .CompositingQuality = CompositingQuality.HighQuality
                .InterpolationMode = InterpolationMode.HighQualityBicubic
                ' Circle diameter is half the width, with a minimum of 2, but each circle is
                ' outlined with a pen of the full width, so the painted mark is wider than the
                ' diameter alone.
                TempSize = Int(Me.myPenWidth / 2)
                If TempSize < 2 Then
                    TempSize = 2
                End If

                ' JJ runs from 0 to p inclusive. In the example above that gives 7 circles, with x
                ' moving from 20 to 10 in steps of about 1.67, each circle shifted by half its
                ' diameter to centre it.
                For JJ = 0 To p
                    X = Int(e.X + (JJ * p1) - (TempSize / 2))
                    Y = Int(e.Y + (JJ * p2) - (TempSize / 2))

                    .DrawEllipse(myPen, X, Y, TempSize, TempSize)

                Next
            End With

            myPen.Dispose()
            myGraphics.Dispose()

            ' Moving the anchor lets the next MouseMove continue from this point.
            Me.oldX = e.X
            Me.oldY = e.Y

        End If
    End Sub
#End Region

#End Region

#Region "Arrow"

    ''' <summary>
    ''' The tool buttons only switch the cursor; the canvas handlers read the cursor back to decide
    ''' what a click does.
    ''' </summary>
    Private Sub Arrow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Arrow.Click
        Me.Cursor = MyCustomCursor(1)
        Me.RefreshCursor()
    End Sub

#End Region

#Region "Brush"

    ''' <summary>
    ''' Choosing the brush with an empty cup leaves the canvas inert, because filling also requires
    ''' CupInkStatus.
    ''' </summary>
    Private Sub Brush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Brush.Click
        Me.Cursor = MyCustomCursor(8)
        Me.RefreshCursor()
    End Sub

#End Region

#Region "Pen"

    Private Sub Pen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen.Click
        Me.Cursor = MyCustomCursor(9)
        Me.RefreshCursor()
    End Sub

#End Region

#Region "Eraser"

    Private Sub Eraser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Eraser.Click
        Me.Cursor = MyCustomCursor(10)
        Me.RefreshCursor()
    End Sub

#End Region

#Region "Pen Width"

#Region " Pen1"

    ''' <summary>
    ''' Each pen-width button shows the hand cursor and its lit image on hover, after storing the
    ''' previous cursor in slot 0. On leave it restores that cursor and calls Switch_Pen, so only
    ''' the button of the active width stays lit.
    ''' </summary>
    Private Sub Pen1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen1.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = Me.MyCustomCursor(2)
        Pen1.Image = My.Resources.Pen_1_On

    End Sub

    ''' <summary>
    ''' Pen1 to Pen8 set widths 1, 2, 4, 6, 8, 10, 12 and 14. The width applies to both the
    ''' MouseDown dot and the MouseMove circles of later strokes.
    ''' </summary>
    Private Sub Pen1_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen1.Click
        myPenWidth = 1
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen1_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen1.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen2"

    Private Sub Pen2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen2.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = Me.MyCustomCursor(2)
        Pen2.Image = My.Resources.Pen_2_On
    End Sub

    Private Sub Pen2_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen2.Click
        myPenWidth = 2
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen2_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen2.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen3 "

    Private Sub Pen3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen3.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = Me.MyCustomCursor(2)
        Pen3.Image = My.Resources.Pen_3_On
    End Sub

    Private Sub Pen3_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen3.Click
        myPenWidth = 4
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen3_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen3.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region


#Region " Pen4 "

    Private Sub Pen4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen4.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = Me.MyCustomCursor(2)

        Pen4.Image = My.Resources.Pen_4_On
    End Sub

    Private Sub Pen4_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen4.Click
        myPenWidth = 6
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen4_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen4.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen5 "

    Private Sub Pen5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen5.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor

        Me.Cursor = Me.MyCustomCursor(2)
        Pen5.Image = My.Resources.Pen_5_On

    End Sub

    Private Sub Pen5_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen5.Click
        myPenWidth = 8
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen5_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen5.MouseLeave

        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen6 "

    Private Sub Pen6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen6.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor

        Me.Cursor = Me.MyCustomCursor(2)
        Pen6.Image = My.Resources.Pen_6_On
    End Sub

    Private Sub Pen6_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen6.Click
        myPenWidth = 10
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen6_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen6.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen7 "

    Private Sub Pen7_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen7.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor

        Me.Cursor = Me.MyCustomCursor(2)
        Pen7.Image = My.Resources.Pen_7_On
    End Sub

    Private Sub Pen7_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen7.Click
        myPenWidth = 12
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen7_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen7.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#Region " Pen8 "

    Private Sub Pen8_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen8.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor

        Me.Cursor = Me.MyCustomCursor(2)
        Pen8.Image = My.Resources.Pen_8_On
    End Sub

    Private Sub Pen8_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen8.Click
        myPenWidth = 14
        Switch_Pen(myPenWidth)
    End Sub

    Private Sub Pen8_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pen8.MouseLeave
        Me.Cursor = MyCustomCursor(0)
        Switch_Pen(myPenWidth)
    End Sub

#End Region

#End Region

#Region "InkWell"

#Region " R "
    ''' <summary>
    ''' Any click other than a right click picks up this ink as the cursor, and a right click
    ''' returns to the arrow. Ink is added to the mix only when that cursor is then clicked on the
    ''' cup.
    ''' </summary>
    Private Sub Ink_R_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ink_R.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
        Else
            Me.Cursor = MyCustomCursor(3)
        End If

        Me.RefreshCursor()
    End Sub
#End Region

#Region " Y "

    Private Sub Ink_Y_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ink_Y.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
        Else
            Me.Cursor = MyCustomCursor(4)
        End If

        Me.RefreshCursor()
    End Sub

#End Region

#Region " B "

    Private Sub Ink_B_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ink_B.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
        Else
            Me.Cursor = MyCustomCursor(5)
        End If

        Me.RefreshCursor()

    End Sub

#End Region

#Region " W "

    Private Sub Ink_W_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ink_W.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
        Else
            Me.Cursor = MyCustomCursor(6)
        End If

        Me.RefreshCursor()
    End Sub


#End Region

#Region " K "

    Private Sub Ink_K_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ink_K.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
        Else
            Me.Cursor = MyCustomCursor(7)
        End If

        Me.RefreshCursor()
    End Sub

#End Region

#End Region

#Region "Cup Ink"

#Region "Cup_Ink Mouse Down"
    ''' <summary>
    ''' Mixes the cursor's ink into the cup. The first ink into an empty cup sets the amounts to
    ''' that ink alone. After that, each click adds InkQty to the matching amount; white takes
    ''' InkQty from all three, and black adds it to all three. Each amount is rounded to two
    ''' decimals and clamped to 0 to 1, then converted by subinterp and painted into the cup image.
    ''' </summary>
    Private Sub Cup_Ink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cup_Ink.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        Else

            ' The CupInkStatus is false when there is no Ink in the cup nor R_____Y_____B_graphs
            If CupInkStatus = False Then
                ' A cursor that is not an ink matches no case, so the cup stays empty and only the
                ' bars are redrawn.
                Select Case Me.Cursor
                    Case Is = Me.MyCustomCursor(3)
                        ' Cursor: Ink_R
                        r1 = 1
                        y1 = 0
                        b1 = 0
                        ' subinterp has to run before the fill, because it sets m_FillColor, which
                        ' is the colour FloodFill paints.
                        Call subinterp(r1, y1, b1)
                        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Full
                        ' Swapping in the full-cup image first gives the fill a fresh picture to
                        ' paint. (44, 32) is where the fill starts, and the pixel there must not
                        ' be black, or no fill happens.
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                        CupInkStatus = True
                    Case Is = Me.MyCustomCursor(4)
                        ' Cursor: Ink_Y
                        r1 = 0
                        y1 = 1
                        b1 = 0
                        Call subinterp(r1, y1, b1)
                        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Full
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                        CupInkStatus = True
                    Case Is = Me.MyCustomCursor(5)
                        ' Cursor: Ink_B
                        r1 = 0
                        y1 = 0
                        b1 = 1
                        Call subinterp(r1, y1, b1)
                        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Full
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                        CupInkStatus = True
                    Case Is = Me.MyCustomCursor(6)
                        ' Cursor: Ink_W
                        r1 = 0
                        ' White into an empty cup leaves all three amounts at 0, which subinterp
                        ' turns into pure white.
                        y1 = 0
                        b1 = 0
                        Call subinterp(r1, y1, b1)
                        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Full
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                        CupInkStatus = True
                    Case Is = Me.MyCustomCursor(7)
                        ' Cursor: Ink_K
                        r1 = 1
                        ' Black into an empty cup sets all three amounts to 1.
                        y1 = 1
                        b1 = 1
                        Call subinterp(r1, y1, b1)
                        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Full
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                        CupInkStatus = True
                End Select
            Else
                Select Case Me.Cursor
                    Case Is = Me.MyCustomCursor(3)
                        ' Cursor: Ink_R
                        r1 = Math.Round(r1 + InkQty, 2)
                        ' Example: r1 = 0.9 with InkQty 0.2 gives 1.1, which is clamped to 1.
                        ' Rounding keeps the amounts at two decimals, so repeated sums carry no
                        ' Single tail.
                        If r1 > 1 Then r1 = 1
                        Call subinterp(r1, y1, b1)
                        ' Later fills reuse the cup image already painted, so the start pixel now
                        ' holds the previous mix, and the fill replaces that connected area with
                        ' the new colour.
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                    Case Is = Me.MyCustomCursor(4)
                        ' Cursor: Ink_Y
                        y1 = Math.Round(y1 + InkQty, 2)
                        If y1 > 1 Then y1 = 1
                        Call subinterp(r1, y1, b1)
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                    Case Is = Me.MyCustomCursor(5)
                        ' Cursor: Ink_B
                        b1 = Math.Round(b1 + InkQty, 2)
                        If b1 > 1 Then b1 = 1
                        Call subinterp(r1, y1, b1)
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                    Case Is = Me.MyCustomCursor(6)
                        ' Cursor: Ink_W
                        r1 = Math.Round(r1 - InkQty, 2)
                        ' Example: amounts 0.3, 0.1 and 0 with InkQty 0.2 become 0.1, 0 and 0,
                        ' because the results -0.1 and -0.2 are clamped to 0.
                        y1 = Math.Round(y1 - InkQty, 2)
                        b1 = Math.Round(b1 - InkQty, 2)
                        If r1 < 0 Then r1 = 0
                        If y1 < 0 Then y1 = 0
                        If b1 < 0 Then b1 = 0
                        Call subinterp(r1, y1, b1)
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                    Case Is = Me.MyCustomCursor(7)
                        ' Cursor: Ink_K
                        r1 = Math.Round(r1 + InkQty, 2)
                        y1 = Math.Round(y1 + InkQty, 2)
                        b1 = Math.Round(b1 + InkQty, 2)
                        If r1 > 1 Then r1 = 1
                        If y1 > 1 Then y1 = 1
                        If b1 > 1 Then b1 = 1
                        Call subinterp(r1, y1, b1)
                        FloodFill(Cup_Ink.Image, m_FillColor, New Point(44, 32))
                End Select

            End If
        End If
        ' Runs after every click, including right clicks and clicks with non-ink cursors, so the
        ' bars match r1, y1 and b1.
        UpdateGraph()
    End Sub
#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Empties the cup: every amount goes to 0, so m_FillColor returns to white, and the empty
    ''' image is shown. CupInkStatus becomes False, so the next ink click starts a new mix and the
    ''' canvas no longer offers the brush.
    ''' </summary>
    Private Sub Cup_Full_Empty_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cup_Full_Empty.MouseDown
        r1 = 0
        y1 = 0
        b1 = 0
        Call subinterp(r1, y1, b1)
        Me.Cup_Ink.Image = My.Resources.Cup_Ink_Empty
        CupInkStatus = False
        UpdateGraph()
    End Sub
#End Region

#Region " At MouseEnter "
    ''' <summary>
    ''' Hover handlers like this one store the active cursor in slot 0 and show the hand, and the
    ''' matching MouseLeave restores slot 0. Every such pair shares slot 0, which holds only one
    ''' cursor at a time.
    ''' </summary>
    Private Sub Cup_Full_Empty_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cup_Full_Empty.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = Me.MyCustomCursor(2)
    End Sub
#End Region

#Region " At MouseLeave "
    Private Sub Cup_Full_Empty_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cup_Full_Empty.MouseLeave
        Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#Region " Update Graph "
    ''' <summary>
    ''' Each bar is Int(1 + amount × Graph_H) pixels tall and is moved up by its height, so its
    ''' bottom edge stays on Graph_Y0. An amount of 0 gives 1 pixel, 0.2 gives 15 and 1 gives 71.
    ''' </summary>
    Private Sub UpdateGraph()
        ' Update R Graph
        R_Graph.Height = Int(1 + (r1 * Graph_H))
        R_Graph.Location = New Point(R_Graph.Location.X, Graph_Y0 - Int(1 + (r1 * Graph_H)))

        ' Update Y Graph
        Y_Graph.Height = Int(1 + (y1 * Graph_H))
        Y_Graph.Location = New Point(Y_Graph.Location.X, Graph_Y0 - Int(1 + (y1 * Graph_H)))

        ' Update B Graph
        B_Graph.Height = Int(1 + (b1 * Graph_H))
        B_Graph.Location = New Point(B_Graph.Location.X, Graph_Y0 - Int(1 + (b1 * Graph_H)))

    End Sub
#End Region

#Region " subinterp "
    ' Given iR, iY, and iB values, find the corresponding RGB values
    ' From the subtractive Interpolation Chart
    Private Function subinterp(ByVal iR As Single, ByVal iY As Single, ByVal iB As Single) As Boolean

        ' Maps the three ink amounts to an RGB colour by interpolating across a cube spanned by
        ' the red, yellow and blue amounts, with its own eight corner values for each channel. For
        ' each channel the corners are first blended in pairs along blue, those results along
        ' yellow, and the last two along red, each blend through cubicInt. Each channel ends as
        ' Int(value × 255), and the result is stored in m_FillColor; the Boolean returned is
        ' always True.
        Dim temp As Single, temp1 As Single, temp2 As Single, p As Single, p1 As Single

        ' Corner values for red: in each pair, the second argument is the value at blue 1 and the
        ' first is the value at blue 0.
        temp = cubicInt(iB, 1, 0.163F)
        temp1 = cubicInt(iB, 1, 0.0F)
        temp2 = cubicInt(iB, 1, 0.5F)
        p = cubicInt(iB, 1, 0.2F)

        ' p1 holds the red-0 side of the cube and p2 the red-1 side, each blended along yellow.
        p1 = cubicInt(iY, temp, temp1)

        Dim p2 As Single
        p2 = cubicInt(iY, temp2, p)

        ' Worked cases: amounts (0, 0, 0) take the first corner of every pair, which is 1 for all
        ' channels, giving white (255, 255, 255). (1, 0, 0) gives (255, 0, 0), (0, 1, 0) gives
        ' (255, 255, 0), and (0, 0, 1) gives (41, 95, 153).
        r2 = Int((cubicInt(iR, p1, p2) * 255.0F))

        temp = cubicInt(iB, 1, 0.373F)
        temp1 = cubicInt(iB, 1, 0.66F)
        temp2 = cubicInt(iB, 0, 0.0F)
        p = cubicInt(iB, 0.5F, 0.094F)

        p1 = cubicInt(iY, temp, temp1)
        p2 = cubicInt(iY, temp2, p)

        g2 = Int((cubicInt(iR, p1, p2) * 255.0F))

        temp = cubicInt(iB, 1, 0.6F)
        temp1 = cubicInt(iB, 0, 0.2F)
        temp2 = cubicInt(iB, 0, 0.5F)
        p = cubicInt(iB, 0, 0.0F)

        p1 = cubicInt(iY, temp, temp1)
        p2 = cubicInt(iY, temp2, p)

        b2 = Int((cubicInt(iR, p1, p2) * 255.0F))

        ' For amounts within 0 to 1, every channel stays within 0 to 255, because each blend lies
        ' between its two inputs and all corner values are within 0 to 1.
        m_FillColor = System.Drawing.Color.FromArgb(CInt(r2), CInt(g2), CInt(b2))

        Return True

    End Function
#End Region

#Region " cubicInt "
    ''' <summary>
    ''' Smooth blend from A (t = 0) to B (t = 1) with the weight t²(3 − 2t), which is flat at both
    ''' ends. t = 0.5 gives weight 0.5, the midpoint; t = 0.2 gives 0.04 × 2.6 = 0.104, so the
    ''' result stays close to A.
    ''' </summary>
    Private Function cubicInt(ByVal t As Single, ByVal A As Single, ByVal B As Single) As Single
        Dim weight As Single

        weight = t * t * (3 - 2 * t)
        Return A + weight * (B - A)

    End Function

#End Region

#End Region

#End Region

#Region " Bucket "

#Region " FLOODFILL SEGMENT "
    ''' <summary>
    ''' Replaces, with col, the connected area around Pt that shares the colour of the pixel at Pt.
    ''' The work is done on a 24-bit copy of the bitmap held in a memory DC, and a new Bitmap is
    ''' handed back through mbmp. Pt is in bitmap pixels. A black start pixel leaves the copy
    ''' unpainted, but mbmp is still replaced, and a Nothing bitmap returns at once.
    ''' </summary>
    Private Sub FloodFill(ByRef mbmp As Bitmap, ByVal col As Color, ByVal Pt As Point)

        If mbmp Is Nothing Then
            Return
        End If

        Dim pbits As IntPtr
        Dim bmih As New BITMAPINFOHEADER
        Dim mhdc_target As System.IntPtr
        Dim mhdc_buffer As System.IntPtr
        Dim mhdc_bmp As System.IntPtr
        Dim mhdc_holbmp As System.IntPtr
        Dim mhdc_fillbrush As System.IntPtr
        Dim mhdc_holbmp2 As System.IntPtr
        Dim mhdc_holbr As System.IntPtr
        Dim mhdc_target_bmp As System.IntPtr

        ' Create device contexts 
        mhdc_target = CreateCompatibleDC(IntPtr.Zero)
        ' Both memory DCs are compatible with the screen; the one holding the source bitmap is
        ' only read, by BitBlt.
        mhdc_buffer = CreateCompatibleDC(IntPtr.Zero)

        ' Fill Bitmap info structure 
        bmih.biBitCount = 24
        ' A positive height makes the DIB bottom-up. BitBlt, GetPixel and ExtFloodFill still
        ' address it with top-left DC coordinates.
        bmih.biHeight = mbmp.Height       ' Negative indicates a top-down DIB 
        ' GDI needs biSize to hold the structure's own size. At a depth of 24 bits no colour table
        ' follows the header.
        bmih.biSize = Marshal.SizeOf(bmih)
        bmih.biWidth = mbmp.Width
        bmih.biPlanes = 1

        ' Handle to current bitmap 
        mhdc_target_bmp = mbmp.GetHbitmap()

        ' Select it into our source device context 
        mhdc_holbmp = SelectObject(mhdc_target, mhdc_target_bmp)

        ' Create the temporary destination and select it into the other hdc 
        mhdc_bmp = CreateDIBSection(mhdc_buffer, bmih, 0, pbits, 0, 0)
        ' CreateDIBSection returns the pixel pointer in pbits. Selecting the DIB section into the
        ' buffer DC lets BitBlt, GetPixel and ExtFloodFill all work on it.
        mhdc_holbmp2 = SelectObject(mhdc_buffer, mhdc_bmp)

        ' Copy bitmap data (points to pBits through DIBSection) 
        BitBlt(mhdc_buffer, 0, 0, mbmp.Width, mbmp.Height, mhdc_target, 0, 0, SRCCOPY)

        ' clear all GDI tasks and force update 
        GdiFlush()

        ' Create the bursh we will fill with and select it 
        mhdc_fillbrush = CreateSolidBrush(System.Drawing.ColorTranslator.ToOle(col))
        ' ExtFloodFill paints with the brush currently selected into the DC, so this selection
        ' must come before the fill; the previous brush is kept in mhdc_holbr.
        mhdc_holbr = SelectObject(mhdc_buffer, mhdc_fillbrush)

        ' Only fill when the source point is not black 
        If GetPixel(mhdc_buffer, Pt.X, Pt.Y) <> 0 Then
            ' Start the fill from the given point, use source point color as boundary 
            ExtFloodFill(mhdc_buffer, Pt.X, Pt.Y, GetPixel(mhdc_buffer, Pt.X, Pt.Y), 1)
        End If

        ' Set destination bitmap 
        mbmp = System.Drawing.Image.FromHbitmap(mhdc_bmp)

        ' Release holder brush and delete fill brush 
        DeleteObject(mhdc_fillbrush)

        ' Select the held objects back, which frees the fill brush and both bitmaps for deleting, 
        ' then release all DCs and bitmaps 
        DeleteObject(SelectObject(mhdc_buffer, mhdc_holbr))
        DeleteObject(SelectObject(mhdc_buffer, mhdc_holbmp2))
        DeleteObject(SelectObject(mhdc_target, mhdc_holbmp))
        DeleteObject(mhdc_holbr)
        DeleteObject(pbits)
        DeleteObject(mhdc_holbmp2)
        DeleteObject(mhdc_holbmp)
        DeleteObject(mhdc_bmp)
        DeleteDC(mhdc_buffer)
        DeleteDC(mhdc_target)

        mhdc_target_bmp = Nothing
        mhdc_holbr = Nothing
        pbits = Nothing
        mhdc_holbmp2 = Nothing
        mhdc_holbmp = Nothing
        mhdc_bmp = Nothing
        mhdc_buffer = Nothing
        mhdc_target = Nothing
        bmih = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Copies a rectangle of what src currently shows on screen into a new Bitmap. src is
    ''' late-bound and needs CreateGraphics, Width and Height, so a control or the form itself can
    ''' be passed. The result is sized to src, not to rect; the copy starts at rect's X and Y in src
    ''' and is clipped to that size.
    ''' </summary>
    Private Function copyRect(ByVal src As Object, ByVal rect As RectangleF) As Bitmap

        ' Temp store source DC 
        Dim shdc As System.IntPtr

        ' Temp store destination DC 
        Dim dhdc As System.IntPtr

        ' Gdi graphics of source and destination images 
        Dim sgr As System.Drawing.Graphics
        Dim dgr As System.Drawing.Graphics

        ' Destination bitmap 
        Dim mbmp As System.Drawing.Bitmap
        Dim ret As System.Drawing.Bitmap

        ' Get source graphics through late binding 
        sgr = src.CreateGraphics()

        ' Create destination bitmap and graphics 
        mbmp = New System.Drawing.Bitmap(CInt(src.Width), CInt(src.Height), sgr)
        dgr = System.Drawing.Graphics.FromImage(mbmp)

        ' Get DC of both graphics object 
        shdc = sgr.GetHdc()
        ' Both HDCs are released before the Graphics objects are disposed, because a Graphics must
        ' not be used or disposed while its HDC is held.
        dhdc = dgr.GetHdc()

        ' Copy what is on screen to the DC of destination image 
        BitBlt(dhdc, 0, 0, CInt(rect.Width), CInt(rect.Height), shdc, CInt(rect.X), CInt(rect.Y), SRCCOPY)

        ' Create the result image 
        ret = CType(mbmp.Clone(), System.Drawing.Bitmap)

        ' delete local objects 
        sgr.ReleaseHdc(shdc)
        dgr.ReleaseHdc(dhdc)

        sgr.Dispose()
        dgr.Dispose()
        mbmp.Dispose()

        ' A clone is returned so that the working bitmap and both Graphics objects can be
        ' disposed.
        Return ret

    End Function

#End Region

#Region " Switch Pen"

    ''' <summary>
    ''' Lights the button for the given width and turns the others off: 1, 2, 4, 6, 8, 10, 12 and 14
    ''' map to Pen1 to Pen8. Any other value matches no case and leaves the images as they were. The
    ''' parameter hides the field of the same name, so only the value passed in counts.
    ''' </summary>
    Private Sub Switch_Pen(ByVal myPenWidth As Single)

        Select Case myPenWidth
            Case Is = 1
                Pen1.Image = My.Resources.Pen_1_On
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 2
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_On
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 4
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_On
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 6
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_On
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 8
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_On
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 10
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_On
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 12
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_On
                Pen8.Image = My.Resources.Pen_8_Off
            Case Is = 14
                Pen1.Image = My.Resources.Pen_1_Off
                Pen2.Image = My.Resources.Pen_2_Off
                Pen3.Image = My.Resources.Pen_3_Off
                Pen4.Image = My.Resources.Pen_4_Off
                Pen5.Image = My.Resources.Pen_5_Off
                Pen6.Image = My.Resources.Pen_6_Off
                Pen7.Image = My.Resources.Pen_7_Off
                Pen8.Image = My.Resources.Pen_8_On
        End Select
    End Sub
#End Region

#Region " Change Pictures "

#Region " At Back "
    Private Sub Arrow_Back_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Arrow_Back.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub

    ''' <summary>
    ''' The change happens on MouseDown, as soon as the button goes down, and uses the same save
    ''' prompt as forward.
    ''' </summary>
    Private Sub Arrow_Back_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Arrow_Back.MouseDown

        ChangePicture(False)

    End Sub

    Private Sub Arrow_Back_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Arrow_Back.MouseLeave
        Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#Region " At Forward "
    Private Sub Arrow_Forward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Arrow_Forward.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub

    Private Sub Arrow_Forward_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Arrow_Forward.MouseDown

        ChangePicture(True)

    End Sub

    Private Sub Arrow_Forward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Arrow_Forward.MouseLeave
        Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#Region " Other  "

    ''' <summary>
    ''' Steps to the previous picture (BF False) or the next one (BF True) in m_FileName, wrapping
    ''' at both ends: with 3 files, forward from index 2 goes to 0 and back from 0 goes to 2. With
    ''' unsaved changes it first offers to save. It moves only after No, or after Yes with a
    ''' completed save; Cancel or a dismissed save dialog leaves the current picture.
    ''' </summary>
    Private Sub ChangePicture(ByVal BF As Boolean)

        Dim myReply As DialogResult
        Dim FlagSaveOk As Boolean = True

        If NeedSave Then
            myReply = MessageBox.Show("Do you want to save the changes of your picture?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

            If myReply = DialogResult.Yes Then
                FlagSaveOk = SaveFileAsReq()
            End If

            If FlagSaveOk And (myReply = DialogResult.Yes Or myReply = DialogResult.No) Then
                If BF Then
                    If m_FileNameIndex < (m_FileName.Count - 1) Then
                        m_FileNameIndex = m_FileNameIndex + 1
                    Else
                        m_FileNameIndex = 0
                    End If
                Else
                    If m_FileNameIndex > 0 Then
                        m_FileNameIndex = m_FileNameIndex - 1
                    Else
                        m_FileNameIndex = m_FileName.Count - 1
                    End If
                End If

                ' The new picture replaces the canvas and both snapshots, so Undo and Redo cannot
                ' reach back to the previous picture.
                Canvas.ImageLocation = m_FileName(m_FileNameIndex)
                UndoPaint = Bitmap.FromFile(m_FileName(m_FileNameIndex))
                RedoPaint = UndoPaint

                NeedSave = False
            End If

        ElseIf Not NeedSave Then

            If BF Then
                If m_FileNameIndex < (m_FileName.Count - 1) Then
                    m_FileNameIndex = m_FileNameIndex + 1
                Else
                    m_FileNameIndex = 0
                End If
            Else
                If m_FileNameIndex > 0 Then
                    m_FileNameIndex = m_FileNameIndex - 1
                Else
                    m_FileNameIndex = m_FileName.Count - 1
                End If
            End If

            Canvas.ImageLocation = m_FileName(m_FileNameIndex)
            UndoPaint = Bitmap.FromFile(m_FileName(m_FileNameIndex))
            RedoPaint = UndoPaint

            NeedSave = False

        End If
    End Sub

#End Region

#End Region

#Region " Pen Ink Quantity  "

#Region "At MouseDown"
    ''' <summary>
    ''' Steps InkQty by 0.05: a left click raises it and a right click lowers it, wrapping from 1 to
    ''' 0.05 and from 0.05 to 1. The tests use the value rounded to two decimals, because a Single
    ''' built from repeated 0.05 steps drifts. A sum near 1 therefore still counts as 1, while 1 +
    ''' 0.05 rounds to 1.05 and wraps.
    ''' </summary>
    Private Sub Graph_2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graph_2.MouseDown
        If e.Button = MouseButtons.Left Then
            InkQty = InkQty + 0.05
            If Math.Round(InkQty, 2) > 1 Then
                InkQty = 0.05
            End If
            Me.RefreshGraph()
        End If

        If e.Button = MouseButtons.Right Then
            InkQty = InkQty - 0.05
            ' Example: 0.05 − 0.05 rounds to 0, which is below 0.05, so InkQty wraps to 1; 0.1 −
            ' 0.05 stays at 0.05.
            If Math.Round(InkQty, 2) < 0.05 Then
                InkQty = 1
            End If
            Me.RefreshGraph()
        End If
    End Sub
#End Region

#Region " At MouseEnter "
    Private Sub Graph_2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Graph_2.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub

#End Region

#Region " At MouseLeave "
    Private Sub Graph_2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Graph_2.MouseLeave
        Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#End Region

#Region " Reset Cursor At Mouse Down"

    ''' <summary>
    ''' The panel, frame, cup and gauge handlers share this rule: a right click returns to the arrow
    ''' and refreshes the toolbar highlights.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub Panel4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub Frame_MouseDown(sender As Object, e As MouseEventArgs) Handles Frame.MouseDown

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

#End Region


#Region " About Button "

#Region " At MouseEnter "
    Private Sub About_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles About.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub

#End Region

#Region " At MouseLeave "
    Private Sub About_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles About.MouseLeave
        Me.Cursor = MyCustomCursor(0)

    End Sub

#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Shown modally, so the main form is blocked until the about box closes.
    ''' </summary>
    Private Sub About_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles About.MouseDown


        AboutBox.ShowDialog(Me)

    End Sub

#End Region

#End Region

#Region " Save File Button "


#Region " At Mouse Enter "
    Private Sub SaveFileAs_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveFileAs.MouseEnter

        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)

    End Sub
#End Region

#Region " At MouseLeave "
    Private Sub SaveFileAs_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveFileAs.MouseLeave

        Me.Cursor = MyCustomCursor(0)

    End Sub

#End Region

#Region " At MouseDown "

    ''' <summary>
    ''' The result is not used here; on success SaveFileAsReq clears NeedSave itself.
    ''' </summary>
    Private Sub SaveFileAs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SaveFileAs.MouseDown

        ' Open a SaveFile dialog
        SaveFileAsReq()

    End Sub

    ''' <summary>
    ''' Asks for a file name and writes the canvas image in the format of the chosen filter. Returns
    ''' True after writing and False if the dialog closed without a name. The callers that offered
    ''' to save use False to abandon what they were about to do.
    ''' </summary>
    Private Function SaveFileAsReq()

        Dim mySaveFileDialog As New SaveFileDialog()
        mySaveFileDialog.Title = "Save an Image File"
        mySaveFileDialog.Filter = "Bitmap (*.bmp)|*.bmp|JPEG image (*.jpg)|*.jpg|Gif image (*.gif)|*.gif|Tif image (*.tif;*.tiff)|*.tif;*.tiff|PNG image (*.png)|*.png"
        mySaveFileDialog.FilterIndex = 5
        mySaveFileDialog.InitialDirectory = Application.StartupPath & "\Saved"

        ' A new dialog is created on each call, so FileName is still empty when the user cancels;
        ' the check below tests for that rather than the dialog result.
        mySaveFileDialog.ShowDialog()

        If mySaveFileDialog.FileName <> "" Then

            ' OpenFile creates the chosen file, or overwrites it if it already exists.
            Dim mySFS As FileStream = mySaveFileDialog.OpenFile()

            ' FilterIndex is 1-based and follows the order of the Filter string, and the default
            ' of 5 selects PNG. The format comes from the filter, not from the typed extension, so
            ' a name ending in .jpg saved with the PNG filter holds PNG data.
            Select Case mySaveFileDialog.FilterIndex

                Case Is = 1 ' *.bmp
                    Canvas.Image.Save(mySFS, Imaging.ImageFormat.Bmp)
                Case Is = 2 ' *.jpg
                    Canvas.Image.Save(mySFS, Imaging.ImageFormat.Jpeg)
                Case Is = 3 ' *.gif
                    Canvas.Image.Save(mySFS, Imaging.ImageFormat.Gif)
                Case Is = 4 ' *.tif
                    Canvas.Image.Save(mySFS, Imaging.ImageFormat.Tiff)
                Case Is = 5 ' *.png
                    Canvas.Image.Save(mySFS, Imaging.ImageFormat.Png)

            End Select

            mySFS.Close()

            ' Only a completed save clears NeedSave.
            NeedSave = False

            Return True
        End If

        Return False

    End Function

#End Region

#End Region

#Region " Open File Button "

#Region " At MouseEnter "
    Private Sub OpenFile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFile.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub
#End Region

#Region " At MouseLeave "
    Private Sub OpenFile_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFile.MouseLeave
        Me.Cursor = MyCustomCursor(0)

    End Sub

#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Loads a picture chosen in an open dialog. The save prompt comes only after a file is chosen,
    ''' so cancelling the open dialog never asks. With unsaved changes, the file is loaded only
    ''' after No, or after Yes with a completed save.
    ''' </summary>
    Private Sub OpenFile_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OpenFile.MouseDown

        ' Open a OpenFile dialog

        Dim myReply As DialogResult
        Dim FlagSaveOk As Boolean = True

        Dim myOpenFileDialog As New OpenFileDialog()
        myOpenFileDialog.Title = "Open an Image File"
        myOpenFileDialog.Filter = "Bitmap (*.bmp)|*.bmp|JPEG image (*.jpg)|*.jpg|Gif image (*.gif)|*.gif|Tif image (*.tif;*.tiff)|*.tif;*.tiff|PNG image (*.png)|*.png"
        myOpenFileDialog.FilterIndex = 5
        myOpenFileDialog.InitialDirectory = Application.StartupPath & "\Saved"


        If myOpenFileDialog.ShowDialog() = DialogResult.OK Then

            If NeedSave Then
                myReply = MessageBox.Show("Do you want to save the changes of your picture?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

                If myReply = DialogResult.Yes Then
                    FlagSaveOk = SaveFileAsReq()
                End If

                If FlagSaveOk And (myReply = DialogResult.Yes Or myReply = DialogResult.No) Then
                    Dim myOFS As FileStream = myOpenFileDialog.OpenFile()

                    ' A copy, so the picture no longer needs the stream that is closed below.
                    Canvas.Image = New Bitmap(Bitmap.FromStream(myOFS))

                    ' The canvas, UndoPaint and RedoPaint all refer to the same Bitmap, so Undo or
                    ' Redo right after opening shows the opened picture.
                    UndoPaint = CType(Canvas.Image, Bitmap)
                    RedoPaint = CType(Canvas.Image, Bitmap)

                    myOFS.Close()

                    NeedSave = False
                End If

            ElseIf Not NeedSave Then

                Dim myOFS As FileStream = myOpenFileDialog.OpenFile()
                Canvas.Image = New Bitmap(Bitmap.FromStream(myOFS))
                UndoPaint = CType(Canvas.Image, Bitmap)
                RedoPaint = CType(Canvas.Image, Bitmap)

                myOFS.Close()

                NeedSave = False

            End If

        End If

    End Sub

#End Region

#End Region

#Region " Close Button "

#Region " At MouseEnter "
    Private Sub CloseForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseForm.MouseEnter

        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)

    End Sub

#End Region

#Region " At MouseLeave "
    Private Sub CloseForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseForm.MouseLeave

        Me.Cursor = MyCustomCursor(0)


    End Sub

#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Closing goes through FormClosing, so the save prompt still applies.
    ''' </summary>
    Private Sub CloseForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CloseForm.MouseDown

        'Close form
        Me.Close()

    End Sub

#End Region

#End Region

#Region " Undo Button "

#Region " At MouseEnter "
    Private Sub Undo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Undo.MouseEnter

        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)

    End Sub

#End Region

#Region " At MouseLeave "
    Private Sub Undo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Undo.MouseLeave

        Me.Cursor = MyCustomCursor(0)

    End Sub
#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Shows the snapshot from before the last stroke or fill. Pressing it again shows the same
    ''' image, because only one step is kept, and NeedSave is left unchanged.
    ''' </summary>
    Private Sub Undo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Undo.MouseDown


        'Undo the canvas
        Canvas.Image = UndoPaint

    End Sub
#End Region

#End Region

#Region " Redo Button "

#Region " At MouseEnter "
    Private Sub Redo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Redo.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)

    End Sub
#End Region

#Region " At MouseLeave "

    Private Sub Redo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Redo.MouseLeave

        Me.Cursor = MyCustomCursor(0)

    End Sub
#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' Shows the snapshot from after the last stroke or fill, which reverses an Undo.
    ''' </summary>
    Private Sub Redo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Redo.MouseDown


        'Redo the canvas
        Canvas.Image = RedoPaint

    End Sub
#End Region

#End Region

#Region " Help Button "

#Region " At MouseEnter "
    Private Sub Help_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Help.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub
#End Region

#Region " At MouseLeave "
    Private Sub Help_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Help.MouseLeave

        Me.Cursor = MyCustomCursor(0)

    End Sub
#End Region

#Region " At MouseDown "
    ''' <summary>
    ''' The help background is a screen copy of the form around Panel1: a fixed 1018 by 732 area
    ''' starting 10 pixels left of and 12 pixels above Panel1. copyRect sizes the bitmap to the
    ''' whole form, so the copy is clipped to the form's size.
    ''' </summary>
    Private Sub Help_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Help.MouseDown

        ' Set background for the help screen file
        HelpScreen.BackgroundImage = Me.copyRect(Me, New RectangleF(Panel1.Location.X - 10, Panel1.Location.Y - 12, 1018, 732))
        HelpScreen.HelpText.Image = My.Resources.HelpScreen

        ' Launch Help 

        HelpScreen.ShowDialog(Me)

    End Sub
#End Region

#End Region

#Region " Cup "

    Private Sub Cup_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cup.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

#End Region

#Region " Graph "

    Private Sub Graph_1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graph_1.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub R_Graph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles R_Graph.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub Y_Graph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Y_Graph.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

    Private Sub B_Graph_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_Graph.MouseClick

        If e.Button = MouseButtons.Right Then
            Me.Cursor = MyCustomCursor(1)
            Me.RefreshCursor()
        End If

    End Sub

#End Region

#Region " Print "

#Region " On Mouse Enter"
    Private Sub Printer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Printer.MouseEnter
        ' Get the cursor type
        MyCustomCursor(0) = Me.Cursor
        Me.Cursor = MyCustomCursor(2)
    End Sub
#End Region

#Region " On Mouse Leave "
    Private Sub Printer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Printer.MouseLeave
        Me.Cursor = MyCustomCursor(0)
    End Sub
#End Region

#Region " On Mouse Down "


    ''' <summary>
    ''' The screen copy of Frame is taken before the print dialog opens, so the dialog cannot appear
    ''' in it. One landscape page is printed only if the user confirms.
    ''' </summary>
    Private Sub Printer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Printer.MouseDown

        ' Copy the area behind the graph
        Picture = Me.copyRect(Me.Frame, New RectangleF(0, 0, Me.Frame.Width, Me.Frame.Height))
        MyPrintDlg.AllowSomePages = False
        MyPrintDlg.ShowHelp = True
        MyPrintDlg.Document = DocToPrint
        DocToPrint.DefaultPageSettings.Landscape = True

        ' Display the printer setup dialog box
        Dim result As DialogResult = MyPrintDlg.ShowDialog()

        ' If the result is DialogResult.OK, then print the document.
        If result = DialogResult.OK Then DocToPrint.Print()

    End Sub

    ''' <summary>
    ''' Declared WithEvents so the PrintPage handler below is wired to it; it is created together
    ''' with the form.
    ''' </summary>
    Private WithEvents DocToPrint As New PrintDocument()

    ''' <summary>
    ''' Draws the saved frame snapshot once, unscaled and centred in the page margins, and ends the
    ''' job after this page.
    ''' </summary>
    Private Sub document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles DocToPrint.PrintPage

        ' Center the picture on the printout
        Dim print_bounds As New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)
        Dim picture_bounds As New RectangleF(0, 0, Me.Frame.Width, Me.Frame.Height)

        CenterPictureInMargins(e.Graphics, picture_bounds, print_bounds)

        ' picture_bounds still starts at (0, 0); the translation set by CenterPictureInMargins is
        ' what moves the picture into place.
        e.Graphics.DrawImage(Picture, picture_bounds)

        e.HasMorePages = False

    End Sub


    ''' <summary>
    ''' Shifts the drawing origin so that a rectangle the size of picture_bounds sits centred in
    ''' margin_bounds, truncated to whole units; ResetTransform first stops earlier shifts from
    ''' adding up. Example: margins at (100, 100) sized 900 by 650 and an 800 by 500 picture give dx
    ''' = 100 + 50 = 150 and dy = 100 + 75 = 175. A picture larger than the margins overhangs them
    ''' equally on both sides.
    ''' </summary>
    Private Sub CenterPictureInMargins(ByVal gr As Graphics, ByVal picture_bounds As RectangleF, ByVal margin_bounds As RectangleF)
        ' Translate to center the bounds in the margins.
        gr.ResetTransform()
        Dim dx As Single = Int(margin_bounds.Left - picture_bounds.Left + (margin_bounds.Width - picture_bounds.Width) / 2)
        Dim dy As Single = Int(margin_bounds.Top - picture_bounds.Top + (margin_bounds.Height - picture_bounds.Height) / 2)
        gr.TranslateTransform(dx, dy)
    End Sub
#End Region

#End Region

End Class
