''' <summary>
''' A dialog that turns radio-button and checkbox choices into save settings, which the caller reads
''' from the public fields after it closes with OK. Each handler writes a numeric code into a field
''' and forces matching choices. A TIFF compression selects TIF, JPEG compression selects JPG, and
''' BMP resets compression to none. Handlers trigger one another through CheckedChanged, so one
''' click can cascade across several controls and fields.
''' </summary>
Public Class frmSaveOptions

    ''' <summary>
    ''' Format codes set by the handlers: 0 for BMP, 1 for TIF, 2 for JPG.
    ''' </summary>
    Public FileType As Integer = 0
    ''' <summary>
    ''' Compression codes: 0 none, 1 from rbCCITT3, 2 from rbCCITT4, 3 from rbLZW, 4 JPEG.
    ''' </summary>
    Public Compression As Integer = 0
    Public SelectedPage As Boolean = False
    ''' <summary>
    ''' Stays 100 unless the track bar is scrolled, because only TrackBar1_Scroll updates it here.
    ''' </summary>
    Public JPGQuality As Integer = 100

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub rbNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNone.CheckedChanged
        If rbNone.Checked Then
            Compression = 0
        End If
    End Sub

    Private Sub rbCCITT3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCCITT3.CheckedChanged
        If rbCCITT3.Checked Then
            rbTIF.Checked = True
            Compression = 1
        End If
    End Sub

    Private Sub rbCCITT4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCCITT4.CheckedChanged
        If rbCCITT4.Checked Then
            rbTIF.Checked = True
            Compression = 2
        End If
    End Sub

    Private Sub rbLZW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLZW.CheckedChanged
        If rbLZW.Checked Then
            rbTIF.Checked = True
            Compression = 3
        End If
    End Sub

    Private Sub rbCJPG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCJPG.CheckedChanged
        If rbCJPG.Checked Then
            rbJPG.Checked = True
            Compression = 4
            ' SelectedPage needs TIF with CCITT4, so a JPEG choice clears cbEnable and resets
            ' SelectedPage to False.
            cbEnable.Checked = False
        End If
    End Sub

    Private Sub rbBMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBMP.CheckedChanged
        If rbBMP.Checked Then
            rbNone.Checked = True
            FileType = 0
            cbEnable.Checked = False
        End If
    End Sub

    Private Sub rbTIF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTIF.CheckedChanged
        If rbTIF.Checked Then
            ' Choosing TIF without a TIFF compression defaults to CCITT4, so TIF never keeps the
            ' none or JPEG code.
            If Not rbCCITT4.Checked And Not rbCCITT3.Checked And Not rbLZW.Checked Then
                rbCCITT4.Checked = True
            End If
            FileType = 1
        End If
    End Sub

    Private Sub rbJPG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbJPG.CheckedChanged
        If rbJPG.Checked Then
            rbCJPG.Checked = True
            FileType = 2
            cbEnable.Checked = False
            GroupBox2.Enabled = True
        Else
            ' GroupBox2 is enabled only while JPG is the checked format.
            GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub cbEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEnable.CheckedChanged
        If cbEnable.Checked Then
            ' Checking cbEnable forces TIF with CCITT4, so SelectedPage is True only with that
            ' pairing.
            rbTIF.Checked = True
            rbCCITT4.Checked = True
            SelectedPage = True
        Else
            SelectedPage = False
        End If
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        JPGQuality = TrackBar1.Value
    End Sub
End Class
