''' <summary>
''' ImgEdit's magnifier: ImgEdit shows it inside itself, moves it and paints the enlarged part of
''' the image into pic. Its slider sets the enlargement.
''' </summary>
Public Class frmGlass

    ''' <summary>
    ''' How many times the glass enlarges; ImgEdit divides the picture size by it.
    ''' </summary>
    Public Zoom As Double = 2

    Public Event ZoomChanged(ByVal zoomValue As Double)

    ''' <summary>
    ''' Scroll fires only on user moves of the slider.
    ''' </summary>
    Private Sub ZoomBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomBar.Scroll
        Zoom = ZoomBar.Value
        RaiseEvent ZoomChanged(Zoom)
    End Sub

End Class
