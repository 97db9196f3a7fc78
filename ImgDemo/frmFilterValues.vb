Public Class frmFilterValues
    ''' <summary>
    ''' Each stays 0 until its slider is scrolled. Sliders start at 1, so 0 marks a channel left
    ''' untouched.
    ''' </summary>
    Public Red As Integer = 0
    Public Green As Integer = 0
    Public Blue As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only user moves raise Scroll, so setting a slider from code leaves its field as it was.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Red = TrackBar1.Value
    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
        Green = TrackBar2.Value
    End Sub

    Private Sub TrackBar3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar3.Scroll
        Blue = TrackBar3.Value
    End Sub
End Class
