Imports System.Drawing.Printing
Imports Manager
Imports Manager.clsImgManager

''' <summary>
''' Prints the document that clsImgManager holds, each page fitted to the printable area.
''' </summary>
Public Class clsPrint

    Private N_Pages As Integer = 0
    Private PrintedPage As Integer = 0
    Private ReadOnly Manager As New clsImgManager()

    ''' <summary>
    ''' With 0 pages prints the page shown (DisplayedBitmap); with N pages prints the N pages of
    ''' OriginalBitmap, an edited page from arrManagment where one is stored. With ShowDialog the
    ''' print dialog is shown first, and Cancel prints nothing; otherwise the default printer
    ''' prints.
    ''' </summary>
    Public Sub PrintImage(ByVal Pages As Integer, ByVal ShowDialog As Boolean)
        N_Pages = Pages
        PrintedPage = 0
        Using Document As New PrintDocument()
            AddHandler Document.PrintPage, AddressOf Document_PrintPage
            If ShowDialog Then
                Using Dialog As New PrintDialog()
                    Dialog.Document = Document
                    If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            Document.Print()
        End Using
    End Sub

    Private Function PageImage(ByVal Page As Integer) As Bitmap
        If N_Pages = 0 Then Return DisplayedBitmap
        If arrManagment.Count > Page AndAlso Not arrManagment(Page) Is Nothing Then Return arrManagment(Page)
        Return Manager.GetSpecificPage(OriginalBitmap, Page)
    End Function

    Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim Image As Bitmap = PageImage(PrintedPage)
        Dim Area As Rectangle = e.MarginBounds
        Dim Scale As Double = Math.Min(Area.Width / Image.Width, Area.Height / Image.Height)
        Dim Width As Integer = CInt(Image.Width * Scale)
        Dim Height As Integer = CInt(Image.Height * Scale)
        e.Graphics.DrawImage(Image, Area.X + (Area.Width - Width) \ 2, Area.Y + (Area.Height - Height) \ 2, Width, Height)
        PrintedPage += 1
        e.HasMorePages = PrintedPage < N_Pages
    End Sub

End Class
