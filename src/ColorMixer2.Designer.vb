<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorMixer2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorMixer2))
        Me.Canvas = New System.Windows.Forms.PictureBox()
        Me.Frame = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Printer = New System.Windows.Forms.PictureBox()
        Me.Help = New System.Windows.Forms.PictureBox()
        Me.Arrow_Forward = New System.Windows.Forms.PictureBox()
        Me.Arrow_Back = New System.Windows.Forms.PictureBox()
        Me.CloseForm = New System.Windows.Forms.PictureBox()
        Me.About = New System.Windows.Forms.PictureBox()
        Me.OpenFile = New System.Windows.Forms.PictureBox()
        Me.SaveFileAs = New System.Windows.Forms.PictureBox()
        Me.Undo = New System.Windows.Forms.PictureBox()
        Me.Redo = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Cup_Full_Empty = New System.Windows.Forms.PictureBox()
        Me.Cup_Ink = New System.Windows.Forms.PictureBox()
        Me.Cup = New System.Windows.Forms.PictureBox()
        Me.LabelGraph = New System.Windows.Forms.Label()
        Me.Graph_2 = New System.Windows.Forms.PictureBox()
        Me.B_Graph = New System.Windows.Forms.PictureBox()
        Me.Y_Graph = New System.Windows.Forms.PictureBox()
        Me.R_Graph = New System.Windows.Forms.PictureBox()
        Me.Graph_1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Ink_K = New System.Windows.Forms.PictureBox()
        Me.Ink_W = New System.Windows.Forms.PictureBox()
        Me.Ink_R = New System.Windows.Forms.PictureBox()
        Me.Ink_Y = New System.Windows.Forms.PictureBox()
        Me.Ink_B = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Pen8 = New System.Windows.Forms.PictureBox()
        Me.Pen7 = New System.Windows.Forms.PictureBox()
        Me.Eraser = New System.Windows.Forms.PictureBox()
        Me.Arrow = New System.Windows.Forms.PictureBox()
        Me.Pen6 = New System.Windows.Forms.PictureBox()
        Me.Pen5 = New System.Windows.Forms.PictureBox()
        Me.Pen4 = New System.Windows.Forms.PictureBox()
        Me.Pen3 = New System.Windows.Forms.PictureBox()
        Me.Pen2 = New System.Windows.Forms.PictureBox()
        Me.Pen1 = New System.Windows.Forms.PictureBox()
        Me.Pen = New System.Windows.Forms.PictureBox()
        Me.Brush = New System.Windows.Forms.PictureBox()
        Me.MyPrintDlg = New System.Windows.Forms.PrintDialog()
        CType(Me.Canvas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.Printer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arrow_Forward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arrow_Back, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CloseForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.About, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpenFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SaveFileAs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Undo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Redo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.Cup_Full_Empty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Cup_Ink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Cup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graph_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_Graph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Y_Graph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.R_Graph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graph_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.Ink_K, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ink_W, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ink_R, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ink_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ink_B, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.Pen8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Eraser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Brush, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Canvas
        '
        Me.Canvas.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Canvas.BackColor = System.Drawing.SystemColors.Control
        Me.Canvas.Location = New System.Drawing.Point(182, 29)
        Me.Canvas.Name = "Canvas"
        Me.Canvas.Size = New System.Drawing.Size(800, 600)
        Me.Canvas.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Canvas.TabIndex = 0
        Me.Canvas.TabStop = False
        '
        'Frame
        '
        Me.Frame.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Frame.BackColor = System.Drawing.SystemColors.Control
        Me.Frame.Image = My.Resources.Resources.Frame
        Me.Frame.Location = New System.Drawing.Point(161, 11)
        Me.Frame.Name = "Frame"
        Me.Frame.Size = New System.Drawing.Size(844, 641)
        Me.Frame.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Frame.TabIndex = 1
        Me.Frame.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Printer)
        Me.Panel4.Controls.Add(Me.Help)
        Me.Panel4.Controls.Add(Me.Arrow_Forward)
        Me.Panel4.Controls.Add(Me.Arrow_Back)
        Me.Panel4.Controls.Add(Me.CloseForm)
        Me.Panel4.Controls.Add(Me.About)
        Me.Panel4.Controls.Add(Me.OpenFile)
        Me.Panel4.Controls.Add(Me.SaveFileAs)
        Me.Panel4.Controls.Add(Me.Undo)
        Me.Panel4.Controls.Add(Me.Redo)
        Me.Panel4.Location = New System.Drawing.Point(163, 659)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(838, 38)
        Me.Panel4.TabIndex = 47
        '
        'Printer
        '
        Me.Printer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Printer.Image = My.Resources.Resources.Printer
        Me.Printer.Location = New System.Drawing.Point(418, 3)
        Me.Printer.Name = "Printer"
        Me.Printer.Size = New System.Drawing.Size(38, 32)
        Me.Printer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Printer.TabIndex = 56
        Me.Printer.TabStop = False
        '
        'Help
        '
        Me.Help.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Help.Image = My.Resources.Resources.Help
        Me.Help.Location = New System.Drawing.Point(455, 3)
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(38, 32)
        Me.Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Help.TabIndex = 55
        Me.Help.TabStop = False
        '
        'Arrow_Forward
        '
        Me.Arrow_Forward.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Arrow_Forward.Image = My.Resources.Resources.Forward
        Me.Arrow_Forward.Location = New System.Drawing.Point(798, 3)
        Me.Arrow_Forward.Name = "Arrow_Forward"
        Me.Arrow_Forward.Size = New System.Drawing.Size(38, 32)
        Me.Arrow_Forward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Arrow_Forward.TabIndex = 54
        Me.Arrow_Forward.TabStop = False
        '
        'Arrow_Back
        '
        Me.Arrow_Back.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Arrow_Back.Image = My.Resources.Resources.Back
        Me.Arrow_Back.Location = New System.Drawing.Point(0, 3)
        Me.Arrow_Back.Name = "Arrow_Back"
        Me.Arrow_Back.Size = New System.Drawing.Size(38, 32)
        Me.Arrow_Back.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Arrow_Back.TabIndex = 53
        Me.Arrow_Back.TabStop = False
        '
        'CloseForm
        '
        Me.CloseForm.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CloseForm.Image = My.Resources.Resources.Close
        Me.CloseForm.Location = New System.Drawing.Point(529, 3)
        Me.CloseForm.Name = "CloseForm"
        Me.CloseForm.Size = New System.Drawing.Size(38, 32)
        Me.CloseForm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.CloseForm.TabIndex = 52
        Me.CloseForm.TabStop = False
        '
        'About
        '
        Me.About.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.About.Image = My.Resources.Resources.About
        Me.About.Location = New System.Drawing.Point(492, 3)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(38, 32)
        Me.About.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.About.TabIndex = 51
        Me.About.TabStop = False
        '
        'OpenFile
        '
        Me.OpenFile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OpenFile.Image = My.Resources.Resources.Open
        Me.OpenFile.Location = New System.Drawing.Point(344, 3)
        Me.OpenFile.Name = "OpenFile"
        Me.OpenFile.Size = New System.Drawing.Size(38, 32)
        Me.OpenFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.OpenFile.TabIndex = 50
        Me.OpenFile.TabStop = False
        '
        'SaveFileAs
        '
        Me.SaveFileAs.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SaveFileAs.Image = My.Resources.Resources.Save_As
        Me.SaveFileAs.Location = New System.Drawing.Point(381, 3)
        Me.SaveFileAs.Name = "SaveFileAs"
        Me.SaveFileAs.Size = New System.Drawing.Size(38, 32)
        Me.SaveFileAs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.SaveFileAs.TabIndex = 49
        Me.SaveFileAs.TabStop = False
        '
        'Undo
        '
        Me.Undo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Undo.Image = My.Resources.Resources.Undo
        Me.Undo.Location = New System.Drawing.Point(272, 3)
        Me.Undo.Name = "Undo"
        Me.Undo.Size = New System.Drawing.Size(38, 32)
        Me.Undo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Undo.TabIndex = 48
        Me.Undo.TabStop = False
        '
        'Redo
        '
        Me.Redo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Redo.Image = My.Resources.Resources.Redo
        Me.Redo.Location = New System.Drawing.Point(307, 3)
        Me.Redo.Name = "Redo"
        Me.Redo.Size = New System.Drawing.Size(38, 32)
        Me.Redo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.Redo.TabIndex = 47
        Me.Redo.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Cup_Full_Empty)
        Me.Panel3.Controls.Add(Me.Cup_Ink)
        Me.Panel3.Controls.Add(Me.Cup)
        Me.Panel3.Controls.Add(Me.LabelGraph)
        Me.Panel3.Controls.Add(Me.Graph_2)
        Me.Panel3.Controls.Add(Me.B_Graph)
        Me.Panel3.Controls.Add(Me.Y_Graph)
        Me.Panel3.Controls.Add(Me.R_Graph)
        Me.Panel3.Controls.Add(Me.Graph_1)
        Me.Panel3.Location = New System.Drawing.Point(10, 364)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(144, 283)
        Me.Panel3.TabIndex = 53
        '
        'Cup_Full_Empty
        '
        Me.Cup_Full_Empty.Image = My.Resources.Resources.Cup_Full_Empty
        Me.Cup_Full_Empty.Location = New System.Drawing.Point(119, 121)
        Me.Cup_Full_Empty.Name = "Cup_Full_Empty"
        Me.Cup_Full_Empty.Size = New System.Drawing.Size(16, 16)
        Me.Cup_Full_Empty.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Cup_Full_Empty.TabIndex = 55
        Me.Cup_Full_Empty.TabStop = False
        '
        'Cup_Ink
        '
        Me.Cup_Ink.Image = My.Resources.Resources.Cup_Ink_Empty
        Me.Cup_Ink.Location = New System.Drawing.Point(26, 25)
        Me.Cup_Ink.Name = "Cup_Ink"
        Me.Cup_Ink.Size = New System.Drawing.Size(88, 52)
        Me.Cup_Ink.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Cup_Ink.TabIndex = 54
        Me.Cup_Ink.TabStop = False
        Me.Cup_Ink.Tag = ""
        '
        'Cup
        '
        Me.Cup.Image = My.Resources.Resources.Cup
        Me.Cup.Location = New System.Drawing.Point(7, 9)
        Me.Cup.Name = "Cup"
        Me.Cup.Size = New System.Drawing.Size(128, 128)
        Me.Cup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Cup.TabIndex = 53
        Me.Cup.TabStop = False
        '
        'LabelGraph
        '
        Me.LabelGraph.AutoSize = True
        Me.LabelGraph.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.LabelGraph.Font = New System.Drawing.Font("Arial", 5.0!)
        Me.LabelGraph.Location = New System.Drawing.Point(17, 162)
        Me.LabelGraph.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelGraph.Name = "LabelGraph"
        Me.LabelGraph.Size = New System.Drawing.Size(18, 7)
        Me.LabelGraph.TabIndex = 52
        Me.LabelGraph.Text = "0.05"
        Me.LabelGraph.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Graph_2
        '
        Me.Graph_2.Location = New System.Drawing.Point(28, 172)
        Me.Graph_2.Name = "Graph_2"
        Me.Graph_2.Size = New System.Drawing.Size(44, 64)
        Me.Graph_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graph_2.TabIndex = 51
        Me.Graph_2.TabStop = False
        '
        'B_Graph
        '
        Me.B_Graph.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.B_Graph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.B_Graph.Location = New System.Drawing.Point(109, 236)
        Me.B_Graph.Name = "B_Graph"
        Me.B_Graph.Size = New System.Drawing.Size(8, 1)
        Me.B_Graph.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.B_Graph.TabIndex = 49
        Me.B_Graph.TabStop = False
        '
        'Y_Graph
        '
        Me.Y_Graph.BackColor = System.Drawing.Color.Yellow
        Me.Y_Graph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Y_Graph.Location = New System.Drawing.Point(96, 236)
        Me.Y_Graph.Name = "Y_Graph"
        Me.Y_Graph.Size = New System.Drawing.Size(8, 1)
        Me.Y_Graph.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Y_Graph.TabIndex = 48
        Me.Y_Graph.TabStop = False
        '
        'R_Graph
        '
        Me.R_Graph.BackColor = System.Drawing.Color.Red
        Me.R_Graph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.R_Graph.Location = New System.Drawing.Point(83, 236)
        Me.R_Graph.Name = "R_Graph"
        Me.R_Graph.Size = New System.Drawing.Size(8, 1)
        Me.R_Graph.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.R_Graph.TabIndex = 47
        Me.R_Graph.TabStop = False
        '
        'Graph_1
        '
        Me.Graph_1.Image = My.Resources.Resources.Graph
        Me.Graph_1.Location = New System.Drawing.Point(7, 147)
        Me.Graph_1.Name = "Graph_1"
        Me.Graph_1.Size = New System.Drawing.Size(128, 128)
        Me.Graph_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graph_1.TabIndex = 50
        Me.Graph_1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Ink_K)
        Me.Panel2.Controls.Add(Me.Ink_W)
        Me.Panel2.Controls.Add(Me.Ink_R)
        Me.Panel2.Controls.Add(Me.Ink_Y)
        Me.Panel2.Controls.Add(Me.Ink_B)
        Me.Panel2.Location = New System.Drawing.Point(10, 149)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(144, 208)
        Me.Panel2.TabIndex = 54
        '
        'Ink_K
        '
        Me.Ink_K.Location = New System.Drawing.Point(7, 9)
        Me.Ink_K.Name = "Ink_K"
        Me.Ink_K.Size = New System.Drawing.Size(64, 64)
        Me.Ink_K.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ink_K.TabIndex = 30
        Me.Ink_K.TabStop = False
        '
        'Ink_W
        '
        Me.Ink_W.Location = New System.Drawing.Point(71, 9)
        Me.Ink_W.Name = "Ink_W"
        Me.Ink_W.Size = New System.Drawing.Size(64, 64)
        Me.Ink_W.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ink_W.TabIndex = 29
        Me.Ink_W.TabStop = False
        '
        'Ink_R
        '
        Me.Ink_R.Location = New System.Drawing.Point(71, 135)
        Me.Ink_R.Name = "Ink_R"
        Me.Ink_R.Size = New System.Drawing.Size(64, 64)
        Me.Ink_R.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ink_R.TabIndex = 28
        Me.Ink_R.TabStop = False
        '
        'Ink_Y
        '
        Me.Ink_Y.Location = New System.Drawing.Point(7, 135)
        Me.Ink_Y.Name = "Ink_Y"
        Me.Ink_Y.Size = New System.Drawing.Size(64, 64)
        Me.Ink_Y.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ink_Y.TabIndex = 27
        Me.Ink_Y.TabStop = False
        '
        'Ink_B
        '
        Me.Ink_B.Location = New System.Drawing.Point(38, 72)
        Me.Ink_B.Name = "Ink_B"
        Me.Ink_B.Size = New System.Drawing.Size(64, 64)
        Me.Ink_B.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ink_B.TabIndex = 26
        Me.Ink_B.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Pen8)
        Me.Panel1.Controls.Add(Me.Pen7)
        Me.Panel1.Controls.Add(Me.Eraser)
        Me.Panel1.Controls.Add(Me.Arrow)
        Me.Panel1.Controls.Add(Me.Pen6)
        Me.Panel1.Controls.Add(Me.Pen5)
        Me.Panel1.Controls.Add(Me.Pen4)
        Me.Panel1.Controls.Add(Me.Pen3)
        Me.Panel1.Controls.Add(Me.Pen2)
        Me.Panel1.Controls.Add(Me.Pen1)
        Me.Panel1.Controls.Add(Me.Pen)
        Me.Panel1.Controls.Add(Me.Brush)
        Me.Panel1.Location = New System.Drawing.Point(10, 12)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(144, 130)
        Me.Panel1.TabIndex = 55
        '
        'Pen8
        '
        Me.Pen8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen8.Location = New System.Drawing.Point(103, 87)
        Me.Pen8.Name = "Pen8"
        Me.Pen8.Size = New System.Drawing.Size(32, 32)
        Me.Pen8.TabIndex = 48
        Me.Pen8.TabStop = False
        '
        'Pen7
        '
        Me.Pen7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen7.Location = New System.Drawing.Point(71, 87)
        Me.Pen7.Name = "Pen7"
        Me.Pen7.Size = New System.Drawing.Size(33, 32)
        Me.Pen7.TabIndex = 47
        Me.Pen7.TabStop = False
        '
        'Eraser
        '
        Me.Eraser.Location = New System.Drawing.Point(103, 9)
        Me.Eraser.Name = "Eraser"
        Me.Eraser.Size = New System.Drawing.Size(32, 32)
        Me.Eraser.TabIndex = 46
        Me.Eraser.TabStop = False
        '
        'Arrow
        '
        Me.Arrow.Location = New System.Drawing.Point(7, 9)
        Me.Arrow.Name = "Arrow"
        Me.Arrow.Size = New System.Drawing.Size(33, 32)
        Me.Arrow.TabIndex = 45
        Me.Arrow.TabStop = False
        '
        'Pen6
        '
        Me.Pen6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen6.Location = New System.Drawing.Point(39, 87)
        Me.Pen6.Name = "Pen6"
        Me.Pen6.Size = New System.Drawing.Size(33, 32)
        Me.Pen6.TabIndex = 44
        Me.Pen6.TabStop = False
        '
        'Pen5
        '
        Me.Pen5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen5.Location = New System.Drawing.Point(7, 87)
        Me.Pen5.Name = "Pen5"
        Me.Pen5.Size = New System.Drawing.Size(33, 32)
        Me.Pen5.TabIndex = 43
        Me.Pen5.TabStop = False
        '
        'Pen4
        '
        Me.Pen4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen4.Location = New System.Drawing.Point(103, 48)
        Me.Pen4.Name = "Pen4"
        Me.Pen4.Size = New System.Drawing.Size(32, 32)
        Me.Pen4.TabIndex = 42
        Me.Pen4.TabStop = False
        '
        'Pen3
        '
        Me.Pen3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen3.Location = New System.Drawing.Point(71, 48)
        Me.Pen3.Name = "Pen3"
        Me.Pen3.Size = New System.Drawing.Size(33, 32)
        Me.Pen3.TabIndex = 41
        Me.Pen3.TabStop = False
        '
        'Pen2
        '
        Me.Pen2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen2.Location = New System.Drawing.Point(39, 48)
        Me.Pen2.Name = "Pen2"
        Me.Pen2.Size = New System.Drawing.Size(33, 32)
        Me.Pen2.TabIndex = 40
        Me.Pen2.TabStop = False
        '
        'Pen1
        '
        Me.Pen1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pen1.Location = New System.Drawing.Point(7, 48)
        Me.Pen1.Name = "Pen1"
        Me.Pen1.Size = New System.Drawing.Size(33, 32)
        Me.Pen1.TabIndex = 39
        Me.Pen1.TabStop = False
        '
        'Pen
        '
        Me.Pen.Location = New System.Drawing.Point(71, 9)
        Me.Pen.Name = "Pen"
        Me.Pen.Size = New System.Drawing.Size(33, 32)
        Me.Pen.TabIndex = 38
        Me.Pen.TabStop = False
        '
        'Brush
        '
        Me.Brush.Location = New System.Drawing.Point(39, 9)
        Me.Brush.Name = "Brush"
        Me.Brush.Size = New System.Drawing.Size(33, 32)
        Me.Brush.TabIndex = 37
        Me.Brush.TabStop = False
        '
        'MyPrintDlg
        '
        Me.MyPrintDlg.ShowHelp = True
        '
        'ColorMixer2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1012, 706)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Canvas)
        Me.Controls.Add(Me.Frame)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ColorMixer2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Color Mixer v2"
        CType(Me.Canvas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.Printer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arrow_Forward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arrow_Back, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CloseForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.About, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpenFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SaveFileAs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Undo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Redo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.Cup_Full_Empty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Cup_Ink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Cup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graph_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_Graph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Y_Graph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.R_Graph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graph_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Ink_K, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ink_W, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ink_R, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ink_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ink_B, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.Pen8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Eraser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Brush, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Canvas As System.Windows.Forms.PictureBox
    Friend WithEvents Frame As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Undo As System.Windows.Forms.PictureBox
    Friend WithEvents Redo As System.Windows.Forms.PictureBox
    Friend WithEvents CloseForm As System.Windows.Forms.PictureBox
    Friend WithEvents About As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFile As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileAs As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Cup_Full_Empty As System.Windows.Forms.PictureBox
    Friend WithEvents Cup_Ink As System.Windows.Forms.PictureBox
    Friend WithEvents Cup As System.Windows.Forms.PictureBox
    Friend WithEvents LabelGraph As System.Windows.Forms.Label
    Friend WithEvents Graph_2 As System.Windows.Forms.PictureBox
    Friend WithEvents B_Graph As System.Windows.Forms.PictureBox
    Friend WithEvents Y_Graph As System.Windows.Forms.PictureBox
    Friend WithEvents R_Graph As System.Windows.Forms.PictureBox
    Friend WithEvents Graph_1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Ink_K As System.Windows.Forms.PictureBox
    Friend WithEvents Ink_W As System.Windows.Forms.PictureBox
    Friend WithEvents Ink_R As System.Windows.Forms.PictureBox
    Friend WithEvents Ink_Y As System.Windows.Forms.PictureBox
    Friend WithEvents Ink_B As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Arrow As System.Windows.Forms.PictureBox
    Friend WithEvents Pen6 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen5 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen4 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen3 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen2 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen1 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen As System.Windows.Forms.PictureBox
    Friend WithEvents Brush As System.Windows.Forms.PictureBox
    Friend WithEvents Arrow_Back As System.Windows.Forms.PictureBox
    Friend WithEvents Arrow_Forward As System.Windows.Forms.PictureBox
    Friend WithEvents Eraser As System.Windows.Forms.PictureBox
    Friend WithEvents Help As System.Windows.Forms.PictureBox
    Friend WithEvents Pen8 As System.Windows.Forms.PictureBox
    Friend WithEvents Pen7 As System.Windows.Forms.PictureBox
    Friend WithEvents MyPrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents Printer As System.Windows.Forms.PictureBox

End Class
