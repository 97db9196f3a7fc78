<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPageManager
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.lblPageFrom = New System.Windows.Forms.Label()
        Me.nudPageFrom = New System.Windows.Forms.NumericUpDown()
        Me.lblPageTo = New System.Windows.Forms.Label()
        Me.nudPageTo = New System.Windows.Forms.NumericUpDown()
        Me.lblBeginAt = New System.Windows.Forms.Label()
        Me.nudBeginAt = New System.Windows.Forms.NumericUpDown()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudPageFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPageTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBeginAt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(155, 136)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblFilename
        '
        Me.lblFilename.AutoSize = True
        Me.lblFilename.Location = New System.Drawing.Point(12, 15)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(52, 13)
        Me.lblFilename.TabIndex = 1
        Me.lblFilename.Text = "TIFF file:"
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(80, 12)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(190, 20)
        Me.txtFilename.TabIndex = 2
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(276, 10)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(25, 23)
        Me.btnOpen.TabIndex = 3
        Me.btnOpen.Text = "..."
        '
        'lblPageFrom
        '
        Me.lblPageFrom.AutoSize = True
        Me.lblPageFrom.Location = New System.Drawing.Point(12, 47)
        Me.lblPageFrom.Name = "lblPageFrom"
        Me.lblPageFrom.Size = New System.Drawing.Size(60, 13)
        Me.lblPageFrom.TabIndex = 4
        Me.lblPageFrom.Text = "From page:"
        '
        'nudPageFrom
        '
        Me.nudPageFrom.Location = New System.Drawing.Point(80, 45)
        Me.nudPageFrom.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudPageFrom.Name = "nudPageFrom"
        Me.nudPageFrom.Size = New System.Drawing.Size(60, 20)
        Me.nudPageFrom.TabIndex = 5
        '
        'lblPageTo
        '
        Me.lblPageTo.AutoSize = True
        Me.lblPageTo.Location = New System.Drawing.Point(12, 77)
        Me.lblPageTo.Name = "lblPageTo"
        Me.lblPageTo.Size = New System.Drawing.Size(50, 13)
        Me.lblPageTo.TabIndex = 6
        Me.lblPageTo.Text = "To page:"
        '
        'nudPageTo
        '
        Me.nudPageTo.Location = New System.Drawing.Point(80, 75)
        Me.nudPageTo.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudPageTo.Name = "nudPageTo"
        Me.nudPageTo.Size = New System.Drawing.Size(60, 20)
        Me.nudPageTo.TabIndex = 7
        '
        'lblBeginAt
        '
        Me.lblBeginAt.AutoSize = True
        Me.lblBeginAt.Location = New System.Drawing.Point(12, 107)
        Me.lblBeginAt.Name = "lblBeginAt"
        Me.lblBeginAt.Size = New System.Drawing.Size(55, 13)
        Me.lblBeginAt.TabIndex = 8
        Me.lblBeginAt.Text = "Insert at:"
        '
        'nudBeginAt
        '
        Me.nudBeginAt.Location = New System.Drawing.Point(80, 105)
        Me.nudBeginAt.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudBeginAt.Name = "nudBeginAt"
        Me.nudBeginAt.Size = New System.Drawing.Size(60, 20)
        Me.nudBeginAt.TabIndex = 9
        '
        'ofd
        '
        Me.ofd.Filter = "TIFF files|*.tif;*.tiff"
        '
        'frmPageManager
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(313, 177)
        Me.Controls.Add(Me.nudBeginAt)
        Me.Controls.Add(Me.lblBeginAt)
        Me.Controls.Add(Me.nudPageTo)
        Me.Controls.Add(Me.lblPageTo)
        Me.Controls.Add(Me.nudPageFrom)
        Me.Controls.Add(Me.lblPageFrom)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.lblFilename)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPageManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pages"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nudPageFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPageTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBeginAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents lblPageFrom As System.Windows.Forms.Label
    Friend WithEvents nudPageFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPageTo As System.Windows.Forms.Label
    Friend WithEvents nudPageTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBeginAt As System.Windows.Forms.Label
    Friend WithEvents nudBeginAt As System.Windows.Forms.NumericUpDown
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog

End Class
