Public Class frmFilterValue

    ''' <summary>
    ''' Holds the last scrolled position. The slider also starts at 0, so a dialog left untouched
    ''' reports 0.
    ''' </summary>
    Public Value As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyCode As Integer = Asc(e.KeyChar)

        Select Case KeyCode
            Case 8, 13

            Case 48 To 57

            Case Else
                KeyCode = 0
        End Select

        If KeyCode = 0 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Scroll fires only on user moves, so setting TrackBar1.Value from code leaves Value
    ''' unchanged.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Value = TrackBar1.Value
    End Sub
End Class
