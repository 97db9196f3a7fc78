<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaveOptions))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.gbMultipage = New System.Windows.Forms.GroupBox()
        Me.cbEnable = New System.Windows.Forms.CheckBox()
        Me.gbCompression = New System.Windows.Forms.GroupBox()
        Me.rbCJPG = New System.Windows.Forms.RadioButton()
        Me.rbLZW = New System.Windows.Forms.RadioButton()
        Me.rbCCITT4 = New System.Windows.Forms.RadioButton()
        Me.rbCCITT3 = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.gbFileType = New System.Windows.Forms.GroupBox()
        Me.rbJPG = New System.Windows.Forms.RadioButton()
        Me.rbBMP = New System.Windows.Forms.RadioButton()
        Me.rbTIF = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbMultipage.SuspendLayout()
        Me.gbCompression.SuspendLayout()
        Me.gbFileType.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(80, 219)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'gbMultipage
        '
        Me.gbMultipage.Controls.Add(Me.cbEnable)
        Me.gbMultipage.Location = New System.Drawing.Point(66, 3)
        Me.gbMultipage.Name = "gbMultipage"
        Me.gbMultipage.Size = New System.Drawing.Size(160, 48)
        Me.gbMultipage.TabIndex = 8
        Me.gbMultipage.TabStop = False
        Me.gbMultipage.Text = "Multipage"
        '
        'cbEnable
        '
        Me.cbEnable.AutoSize = True
        Me.cbEnable.Location = New System.Drawing.Point(14, 19)
        Me.cbEnable.Name = "cbEnable"
        Me.cbEnable.Size = New System.Drawing.Size(93, 17)
        Me.cbEnable.TabIndex = 0
        Me.cbEnable.Text = "SelectedPage"
        Me.cbEnable.UseVisualStyleBackColor = True
        '
        'gbCompression
        '
        Me.gbCompression.Controls.Add(Me.rbCJPG)
        Me.gbCompression.Controls.Add(Me.rbLZW)
        Me.gbCompression.Controls.Add(Me.rbCCITT4)
        Me.gbCompression.Controls.Add(Me.rbCCITT3)
        Me.gbCompression.Controls.Add(Me.rbNone)
        Me.gbCompression.Location = New System.Drawing.Point(87, 57)
        Me.gbCompression.Name = "gbCompression"
        Me.gbCompression.Size = New System.Drawing.Size(139, 85)
        Me.gbCompression.TabIndex = 7
        Me.gbCompression.TabStop = False
        Me.gbCompression.Text = "Compression"
        '
        'rbCJPG
        '
        Me.rbCJPG.AutoSize = True
        Me.rbCJPG.Location = New System.Drawing.Point(74, 42)
        Me.rbCJPG.Name = "rbCJPG"
        Me.rbCJPG.Size = New System.Drawing.Size(45, 17)
        Me.rbCJPG.TabIndex = 9
        Me.rbCJPG.Text = "JPG"
        Me.rbCJPG.UseVisualStyleBackColor = True
        '
        'rbLZW
        '
        Me.rbLZW.AutoSize = True
        Me.rbLZW.Location = New System.Drawing.Point(74, 19)
        Me.rbLZW.Name = "rbLZW"
        Me.rbLZW.Size = New System.Drawing.Size(49, 17)
        Me.rbLZW.TabIndex = 8
        Me.rbLZW.Text = "LZW"
        Me.rbLZW.UseVisualStyleBackColor = True
        '
        'rbCCITT4
        '
        Me.rbCCITT4.AutoSize = True
        Me.rbCCITT4.Location = New System.Drawing.Point(6, 65)
        Me.rbCCITT4.Name = "rbCCITT4"
        Me.rbCCITT4.Size = New System.Drawing.Size(62, 17)
        Me.rbCCITT4.TabIndex = 6
        Me.rbCCITT4.Text = "CCITT4"
        Me.rbCCITT4.UseVisualStyleBackColor = True
        '
        'rbCCITT3
        '
        Me.rbCCITT3.AutoSize = True
        Me.rbCCITT3.Location = New System.Drawing.Point(6, 42)
        Me.rbCCITT3.Name = "rbCCITT3"
        Me.rbCCITT3.Size = New System.Drawing.Size(62, 17)
        Me.rbCCITT3.TabIndex = 5
        Me.rbCCITT3.Text = "CCITT3"
        Me.rbCCITT3.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Checked = True
        Me.rbNone.Location = New System.Drawing.Point(6, 19)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Size = New System.Drawing.Size(51, 17)
        Me.rbNone.TabIndex = 4
        Me.rbNone.TabStop = True
        Me.rbNone.Text = "None"
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'gbFileType
        '
        Me.gbFileType.Controls.Add(Me.rbJPG)
        Me.gbFileType.Controls.Add(Me.rbBMP)
        Me.gbFileType.Controls.Add(Me.rbTIF)
        Me.gbFileType.Location = New System.Drawing.Point(11, 57)
        Me.gbFileType.Name = "gbFileType"
        Me.gbFileType.Size = New System.Drawing.Size(68, 85)
        Me.gbFileType.TabIndex = 6
        Me.gbFileType.TabStop = False
        Me.gbFileType.Text = "File Type"
        '
        'rbJPG
        '
        Me.rbJPG.AutoSize = True
        Me.rbJPG.Location = New System.Drawing.Point(6, 65)
        Me.rbJPG.Name = "rbJPG"
        Me.rbJPG.Size = New System.Drawing.Size(45, 17)
        Me.rbJPG.TabIndex = 5
        Me.rbJPG.Text = "JPG"
        Me.rbJPG.UseVisualStyleBackColor = True
        '
        'rbBMP
        '
        Me.rbBMP.AutoSize = True
        Me.rbBMP.Checked = True
        Me.rbBMP.Location = New System.Drawing.Point(6, 19)
        Me.rbBMP.Name = "rbBMP"
        Me.rbBMP.Size = New System.Drawing.Size(48, 17)
        Me.rbBMP.TabIndex = 3
        Me.rbBMP.TabStop = True
        Me.rbBMP.Text = "BMP"
        Me.rbBMP.UseVisualStyleBackColor = True
        '
        'rbTIF
        '
        Me.rbTIF.AutoSize = True
        Me.rbTIF.Location = New System.Drawing.Point(6, 42)
        Me.rbTIF.Name = "rbTIF"
        Me.rbTIF.Size = New System.Drawing.Size(41, 17)
        Me.rbTIF.TabIndex = 4
        Me.rbTIF.Text = "TIF"
        Me.rbTIF.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(11, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TrackBar1)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(11, 148)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(215, 60)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "JPG Quality"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(6, 16)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(198, 42)
        Me.TrackBar1.TabIndex = 0
        Me.TrackBar1.TickFrequency = 10
        Me.TrackBar1.Value = 100
        '
        'frmSaveOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(238, 260)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbMultipage)
        Me.Controls.Add(Me.gbCompression)
        Me.Controls.Add(Me.gbFileType)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSaveOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbMultipage.ResumeLayout(False)
        Me.gbMultipage.PerformLayout()
        Me.gbCompression.ResumeLayout(False)
        Me.gbCompression.PerformLayout()
        Me.gbFileType.ResumeLayout(False)
        Me.gbFileType.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents gbMultipage As System.Windows.Forms.GroupBox
    Friend WithEvents cbEnable As System.Windows.Forms.CheckBox
    Friend WithEvents gbCompression As System.Windows.Forms.GroupBox
    Friend WithEvents rbCJPG As System.Windows.Forms.RadioButton
    Friend WithEvents rbLZW As System.Windows.Forms.RadioButton
    Friend WithEvents rbCCITT4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCCITT3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents gbFileType As System.Windows.Forms.GroupBox
    Friend WithEvents rbJPG As System.Windows.Forms.RadioButton
    Friend WithEvents rbBMP As System.Windows.Forms.RadioButton
    Friend WithEvents rbTIF As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar

End Class
