<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.DonateLabel = New System.Windows.Forms.Label()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelVersionCopyright = New System.Windows.Forms.Label()
        Me.LabelCompanyName = New System.Windows.Forms.Label()
        Me.LabelHomePage = New System.Windows.Forms.Label()
        Me.LabelLegalNotes2 = New System.Windows.Forms.Label()
        Me.LabelLegalNotes1 = New System.Windows.Forms.Label()
        Me.Acknowledgments1 = New System.Windows.Forms.Label()
        Me.Acknowledgments2 = New System.Windows.Forms.Label()
        Me.DonatePicBox = New System.Windows.Forms.PictureBox()
        Me.Victoria_PicBox = New System.Windows.Forms.PictureBox()
        CType(Me.DonatePicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Victoria_PicBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(473, 382)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(54, 44)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'DonateLabel
        '
        Me.DonateLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DonateLabel.Location = New System.Drawing.Point(9, 382)
        Me.DonateLabel.Name = "DonateLabel"
        Me.DonateLabel.Size = New System.Drawing.Size(379, 44)
        Me.DonateLabel.TabIndex = 6
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = True
        Me.LabelProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProductName.Location = New System.Drawing.Point(160, 12)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(141, 16)
        Me.LabelProductName.TabIndex = 7
        Me.LabelProductName.Text = "LabelProductName"
        '
        'LabelVersionCopyright
        '
        Me.LabelVersionCopyright.AutoSize = True
        Me.LabelVersionCopyright.Location = New System.Drawing.Point(160, 31)
        Me.LabelVersionCopyright.Name = "LabelVersionCopyright"
        Me.LabelVersionCopyright.Size = New System.Drawing.Size(112, 13)
        Me.LabelVersionCopyright.TabIndex = 8
        Me.LabelVersionCopyright.Text = "LabelVersionCopyright"
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.AutoSize = True
        Me.LabelCompanyName.Location = New System.Drawing.Point(160, 48)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(105, 13)
        Me.LabelCompanyName.TabIndex = 9
        Me.LabelCompanyName.Text = "LabelCompanyName"
        '
        'LabelHomePage
        '
        Me.LabelHomePage.AutoSize = True
        Me.LabelHomePage.Location = New System.Drawing.Point(160, 65)
        Me.LabelHomePage.Name = "LabelHomePage"
        Me.LabelHomePage.Size = New System.Drawing.Size(86, 13)
        Me.LabelHomePage.TabIndex = 10
        Me.LabelHomePage.Text = "LabelHomePage"
        '
        'LabelLegalNotes2
        '
        Me.LabelLegalNotes2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLegalNotes2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelLegalNotes2.Location = New System.Drawing.Point(163, 124)
        Me.LabelLegalNotes2.Name = "LabelLegalNotes2"
        Me.LabelLegalNotes2.Size = New System.Drawing.Size(367, 82)
        Me.LabelLegalNotes2.TabIndex = 11
        '
        'LabelLegalNotes1
        '
        Me.LabelLegalNotes1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLegalNotes1.Location = New System.Drawing.Point(163, 108)
        Me.LabelLegalNotes1.Name = "LabelLegalNotes1"
        Me.LabelLegalNotes1.Size = New System.Drawing.Size(367, 16)
        Me.LabelLegalNotes1.TabIndex = 12
        Me.LabelLegalNotes1.Text = "Legal Notes:"
        '
        'Acknowledgments1
        '
        Me.Acknowledgments1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Acknowledgments1.Location = New System.Drawing.Point(9, 231)
        Me.Acknowledgments1.Name = "Acknowledgments1"
        Me.Acknowledgments1.Size = New System.Drawing.Size(367, 16)
        Me.Acknowledgments1.TabIndex = 14
        Me.Acknowledgments1.Text = "Acknowledgments:"
        '
        'Acknowledgments2
        '
        Me.Acknowledgments2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Acknowledgments2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Acknowledgments2.Location = New System.Drawing.Point(9, 247)
        Me.Acknowledgments2.Name = "Acknowledgments2"
        Me.Acknowledgments2.Size = New System.Drawing.Size(521, 95)
        Me.Acknowledgments2.TabIndex = 13
        '
        'DonatePicBox
        '
        Me.DonatePicBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DonatePicBox.Image = My.Resources.Paypal_Donate
        Me.DonatePicBox.Location = New System.Drawing.Point(394, 382)
        Me.DonatePicBox.Name = "DonatePicBox"
        Me.DonatePicBox.Size = New System.Drawing.Size(73, 44)
        Me.DonatePicBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DonatePicBox.TabIndex = 15
        Me.DonatePicBox.TabStop = False
        '
        'Victoria_PicBox
        '
        Me.Victoria_PicBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Victoria_PicBox.Image = My.Resources.Victoria
        Me.Victoria_PicBox.Location = New System.Drawing.Point(12, 12)
        Me.Victoria_PicBox.Name = "Victoria_PicBox"
        Me.Victoria_PicBox.Size = New System.Drawing.Size(142, 194)
        Me.Victoria_PicBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Victoria_PicBox.TabIndex = 3
        Me.Victoria_PicBox.TabStop = False
        '
        'AboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 438)
        Me.Controls.Add(Me.DonatePicBox)
        Me.Controls.Add(Me.Acknowledgments1)
        Me.Controls.Add(Me.Acknowledgments2)
        Me.Controls.Add(Me.LabelLegalNotes1)
        Me.Controls.Add(Me.LabelLegalNotes2)
        Me.Controls.Add(Me.LabelHomePage)
        Me.Controls.Add(Me.LabelCompanyName)
        Me.Controls.Add(Me.LabelVersionCopyright)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.DonateLabel)
        Me.Controls.Add(Me.Victoria_PicBox)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Color Mixer v2"
        CType(Me.DonatePicBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Victoria_PicBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Victoria_PicBox As System.Windows.Forms.PictureBox
    Friend WithEvents DonateLabel As System.Windows.Forms.Label
    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents LabelVersionCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
    Friend WithEvents LabelHomePage As System.Windows.Forms.Label
    Friend WithEvents LabelLegalNotes2 As System.Windows.Forms.Label
    Friend WithEvents LabelLegalNotes1 As System.Windows.Forms.Label
    Friend WithEvents Acknowledgments1 As System.Windows.Forms.Label
    Friend WithEvents Acknowledgments2 As System.Windows.Forms.Label
    Friend WithEvents DonatePicBox As System.Windows.Forms.PictureBox

End Class
