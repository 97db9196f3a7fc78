<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlass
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
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.ZoomBar = New System.Windows.Forms.TrackBar()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pic
        '
        Me.pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic.Location = New System.Drawing.Point(0, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(150, 108)
        Me.pic.TabIndex = 0
        Me.pic.TabStop = False
        '
        'ZoomBar
        '
        Me.ZoomBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ZoomBar.LargeChange = 1
        Me.ZoomBar.Location = New System.Drawing.Point(0, 108)
        Me.ZoomBar.Maximum = 8
        Me.ZoomBar.Minimum = 1
        Me.ZoomBar.Name = "ZoomBar"
        Me.ZoomBar.Size = New System.Drawing.Size(150, 42)
        Me.ZoomBar.TabIndex = 1
        Me.ZoomBar.Value = 2
        '
        'frmGlass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(150, 150)
        Me.Controls.Add(Me.pic)
        Me.Controls.Add(Me.ZoomBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmGlass"
        Me.ShowInTaskbar = False
        Me.Text = "Glass"
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents ZoomBar As System.Windows.Forms.TrackBar

End Class
