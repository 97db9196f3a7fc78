' Dialog that collects scan output settings into public fields: FileType (0 BMP, 1 TIF, 2 JPG),
' Compression (0 none, 1 CCITT3, 2 CCITT4, 3 LZW, 4 JPG), Multipage, OutputDirectory and
' JPGQuality. The radio-button and checkbox handlers trigger each other, so each choice keeps
' format and compression consistent. A caller can preset OutputDirectory before showing the
' dialog, because Load copies it into the text box, and reads the fields back after OK.
Imports System.Windows.Forms
Imports System.IO

Public Class frmScannerOptions

    Public FileType As Integer = 0
    Public Compression As Integer = 0
    Public Multipage As Boolean = False
    Public OutputDirectory As String = ""
    Public JPGQuality As Integer = 100

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub rbBMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBMP.CheckedChanged
        ' Checking None here runs rbNone's handler, which resets Compression to 0. Unchecking
        ' cbEnable clears Multipage through its handler.
        If rbBMP.Checked = True Then
            rbNone.Checked = True
            FileType = 0
            cbEnable.Checked = False
        End If
    End Sub

    Private Sub rbJPG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbJPG.CheckedChanged
        ' Checking rbCJPG runs its handler, which sets Compression to 4. Its own rbJPG assignment
        ' changes nothing, so the handlers do not loop.
        If rbJPG.Checked = True Then
            rbCJPG.Checked = True
            FileType = 2
            cbEnable.Checked = False
            GroupBox2.Enabled = True
        Else
            GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub cbEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEnable.CheckedChanged
        ' Checking rbTIF runs its handler, which sets FileType to 1 before rbCCITT4 is set here,
        ' so Compression ends at 2.
        If cbEnable.Checked = True Then
            rbTIF.Checked = True
            rbCCITT4.Checked = True
            Multipage = True
        Else
            Multipage = False
        End If
    End Sub

    Private Sub rbCCITT3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCCITT3.CheckedChanged
        If rbCCITT3.Checked = True Then
            rbTIF.Checked = True
            Compression = 1
        End If
    End Sub

    Private Sub rbCCITT4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCCITT4.CheckedChanged
        If rbCCITT4.Checked = True Then
            rbTIF.Checked = True
            Compression = 2
        End If
    End Sub

    Private Sub rbLZW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLZW.CheckedChanged
        If rbLZW.Checked = True Then
            rbTIF.Checked = True
            Compression = 3
        End If
    End Sub

    Private Sub rbCJPG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCJPG.CheckedChanged
        If rbCJPG.Checked = True Then
            rbJPG.Checked = True
            Compression = 4
            cbEnable.Checked = False
        End If
    End Sub

    Private Sub rbNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNone.CheckedChanged
        If rbNone.Checked = True Then
            Compression = 0
        End If
    End Sub

    Private Sub rbTIF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTIF.CheckedChanged
        If rbTIF.Checked = True Then
            ' Picks CCITT4 only when no TIF compression is chosen, so an earlier LZW or CCITT3
            ' choice survives.
            If rbCCITT4.Checked = False And rbCCITT3.Checked = False And rbLZW.Checked = False Then
                rbCCITT4.Checked = True
            End If
            FileType = 1
        End If
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        fb.ShowDialog()

        ' The dialog result is ignored; an empty or missing path clears OutputDirectory but leaves
        ' the text box unchanged.
        If Directory.Exists(fb.SelectedPath) Then
            ' The trailing backslash lets a caller append a file name directly.
            OutputDirectory = fb.SelectedPath & "\"
            txtOutput.Text = fb.SelectedPath & "\"
        Else
            OutputDirectory = ""
        End If
    End Sub

    Private Sub frmScannerOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtOutput.Text = OutputDirectory
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' JPGQuality changes only when the slider is scrolled, so it stays at 100 otherwise.
        JPGQuality = TrackBar1.Value
    End Sub
End Class
