Imports System.Windows.Forms

''' <summary>
''' Asks for the TIFF file and the range of its pages (numbered from 0) to append or insert. The
''' position to insert at is asked for only when IsInsert is set before the dialog is shown.
''' </summary>
Public Class frmPageManager

    Public Filename As String = ""
    Public PageFrom As Integer = 0
    Public PageTo As Integer = 0
    Public BeginAt As Integer = 0
    Public IsInsert As Boolean = False

    Private Sub frmPageManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblBeginAt.Visible = IsInsert
        nudBeginAt.Visible = IsInsert
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        If ofd.ShowDialog() = DialogResult.OK Then txtFilename.Text = ofd.FileName
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Filename = txtFilename.Text
        PageFrom = CInt(nudPageFrom.Value)
        PageTo = CInt(nudPageTo.Value)
        If IsInsert Then BeginAt = CInt(nudBeginAt.Value)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
