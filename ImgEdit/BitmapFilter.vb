Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace BitmapFilters

    ''' <summary>
    ''' The image filters behind ImgEdit's Filter_ methods. Each works in place on a 24 bits per
    ''' pixel bitmap and returns True when it did its work. Point filters map each channel value;
    ''' the 3x3 filters go through Neighbourhood and the displacement filters through Displace.
    ''' </summary>
    Public Class BitmapFilter

        Private ReadOnly Randomizer As New Random()

#Region " Pixel access "

        ''' <summary>
        ''' Copies the bitmap's 24-bit pixels out (blue, green, red per pixel, Stride bytes a row).
        ''' </summary>
        Private Shared Function ReadPixels(ByVal b As Bitmap, ByRef Stride As Integer) As Byte()
            Dim Data As BitmapData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Stride = Data.Stride
            Dim Pixels(Data.Stride * b.Height - 1) As Byte
            Marshal.Copy(Data.Scan0, Pixels, 0, Pixels.Length)
            b.UnlockBits(Data)
            Return Pixels
        End Function

        Private Shared Sub WritePixels(ByVal b As Bitmap, ByVal Pixels As Byte())
            Dim Data As BitmapData = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            Marshal.Copy(Pixels, 0, Data.Scan0, Pixels.Length)
            b.UnlockBits(Data)
        End Sub

        Private Shared Function Clamp(ByVal Value As Double) As Byte
            If Value < 0 Then Return 0
            If Value > 255 Then Return 255
            Return CByte(Math.Round(Value))
        End Function

        ''' <summary>
        ''' Applies a table per channel (index 0 blue, 1 green, 2 red) to every pixel.
        ''' </summary>
        Private Shared Function MapChannels(ByVal b As Bitmap, ByVal Tables As Byte()()) As Boolean
            Dim Stride As Integer
            Dim Pixels As Byte() = ReadPixels(b, Stride)
            For Y As Integer = 0 To b.Height - 1
                For X As Integer = 0 To b.Width - 1
                    Dim Offset As Integer = Y * Stride + X * 3
                    For Channel As Integer = 0 To 2
                        Pixels(Offset + Channel) = Tables(Channel)(Pixels(Offset + Channel))
                    Next
                Next
            Next
            WritePixels(b, Pixels)
            Return True
        End Function

        Private Shared Function Table(ByVal Map As Func(Of Integer, Double)) As Byte()
            Dim Values(255) As Byte
            For Index As Integer = 0 To 255
                Values(Index) = Clamp(Map(Index))
            Next
            Return Values
        End Function

#End Region

#Region " Point filters "

        Public Function Invert(ByVal b As Bitmap) As Boolean
            Dim Inverse As Byte() = Table(Function(v) 255 - v)
            Return MapChannels(b, {Inverse, Inverse, Inverse})
        End Function

        Public Function GrayScale(ByVal b As Bitmap) As Boolean
            Dim Stride As Integer
            Dim Pixels As Byte() = ReadPixels(b, Stride)
            For Y As Integer = 0 To b.Height - 1
                For X As Integer = 0 To b.Width - 1
                    Dim Offset As Integer = Y * Stride + X * 3
                    Dim Gray As Byte = Clamp(0.114 * Pixels(Offset) + 0.587 * Pixels(Offset + 1) + 0.299 * Pixels(Offset + 2))
                    Pixels(Offset) = Gray
                    Pixels(Offset + 1) = Gray
                    Pixels(Offset + 2) = Gray
                Next
            Next
            WritePixels(b, Pixels)
            Return True
        End Function

        Public Function Brightness(ByVal b As Bitmap, ByVal nBrightness As Integer) As Boolean
            Dim Shift As Byte() = Table(Function(v) v + nBrightness)
            Return MapChannels(b, {Shift, Shift, Shift})
        End Function

        Public Function Contrast(ByVal b As Bitmap, ByVal nContrast As Integer) As Boolean
            Dim Factor As Double = ((100.0 + nContrast) / 100.0) ^ 2
            Dim Stretch As Byte() = Table(Function(v) ((v / 255.0 - 0.5) * Factor + 0.5) * 255.0)
            Return MapChannels(b, {Stretch, Stretch, Stretch})
        End Function

        ''' <summary>
        ''' Gamma correction per channel: value = 255 * (value / 255) ^ (1 / gamma).
        ''' </summary>
        Public Function Gamma(ByVal b As Bitmap, ByVal red As Double, ByVal green As Double, ByVal blue As Double) As Boolean
            Dim Ramp As Func(Of Double, Byte()) = Function(g) Table(Function(v) 255.0 * (v / 255.0) ^ (1.0 / g))
            Return MapChannels(b, {Ramp(blue), Ramp(green), Ramp(red)})
        End Function

        ''' <summary>
        ''' Adds red, green and blue (each -255 to 255) to their channels.
        ''' </summary>
        Public Function ColorFilter(ByVal b As Bitmap, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Boolean
            Return MapChannels(b, {Table(Function(v) v + blue), Table(Function(v) v + green), Table(Function(v) v + red)})
        End Function

#End Region

#Region " 3x3 filters "

        ''' <summary>
        ''' Runs Compute on the 3x3 neighbourhood of every pixel and channel. The neighbours come in
        ''' rows from the top left (index 4 is the pixel itself); edge pixels repeat the border.
        ''' </summary>
        Private Shared Function Neighbourhood(ByVal b As Bitmap, ByVal Compute As Func(Of Integer(), Double)) As Boolean
            Dim Stride As Integer
            Dim Source As Byte() = ReadPixels(b, Stride)
            Dim Target(Source.Length - 1) As Byte
            Dim Values(8) As Integer
            For Y As Integer = 0 To b.Height - 1
                For X As Integer = 0 To b.Width - 1
                    For Channel As Integer = 0 To 2
                        For Index As Integer = 0 To 8
                            Dim NX As Integer = Math.Min(Math.Max(X + Index Mod 3 - 1, 0), b.Width - 1)
                            Dim NY As Integer = Math.Min(Math.Max(Y + Index \ 3 - 1, 0), b.Height - 1)
                            Values(Index) = Source(NY * Stride + NX * 3 + Channel)
                        Next
                        Target(Y * Stride + X * 3 + Channel) = Clamp(Compute(Values))
                    Next
                Next
            Next
            WritePixels(b, Target)
            Return True
        End Function

        Private Shared Function Sum(ByVal Kernel As Integer(), ByVal Values As Integer()) As Integer
            Dim Total As Integer = 0
            For Index As Integer = 0 To 8
                Total += Kernel(Index) * Values(Index)
            Next
            Return Total
        End Function

        ''' <summary>
        ''' A 3x3 convolution: the weighted sum divided by Factor, plus Offset.
        ''' </summary>
        Private Shared Function Convolution(ByVal b As Bitmap, ByVal Kernel As Integer(), ByVal Factor As Integer, Optional ByVal Offset As Integer = 0) As Boolean
            Return Neighbourhood(b, Function(n) Sum(Kernel, n) / Factor + Offset)
        End Function

        ''' <summary>
        ''' Edge strength from two kernels (the gradient's magnitude), cut to 0 below Threshold.
        ''' </summary>
        Private Shared Function Gradient(ByVal b As Bitmap, ByVal Kernel As Integer(), ByVal Threshold As Byte) As Boolean
            Dim Across As Integer() = {Kernel(0), Kernel(3), Kernel(6), Kernel(1), Kernel(4), Kernel(7), Kernel(2), Kernel(5), Kernel(8)}
            Return Neighbourhood(b, Function(n) CutOff(Math.Sqrt(Sum(Kernel, n) ^ 2 + Sum(Across, n) ^ 2), Threshold))
        End Function

        Private Shared Function CutOff(ByVal Value As Double, ByVal Threshold As Byte) As Double
            If Value < Threshold Then Return 0
            Return Value
        End Function

        Public Function SmoothConvolution(ByVal b As Bitmap, ByVal nWeight As Integer) As Boolean
            Return Convolution(b, {1, 1, 1, 1, nWeight, 1, 1, 1, 1}, nWeight + 8)
        End Function

        Public Function GaussianBlurConvolution(ByVal b As Bitmap, ByVal nWeight As Integer) As Boolean
            Return Convolution(b, {1, 2, 1, 2, nWeight, 2, 1, 2, 1}, nWeight + 12)
        End Function

        Public Function MeanRemovalConvolution(ByVal b As Bitmap, ByVal nWeight As Integer) As Boolean
            Return Convolution(b, {-1, -1, -1, -1, nWeight, -1, -1, -1, -1}, nWeight - 8)
        End Function

        Public Function SharpenConvolution(ByVal b As Bitmap, ByVal nWeight As Integer) As Boolean
            Return Convolution(b, {0, -2, 0, -2, nWeight, -2, 0, -2, 0}, nWeight - 8)
        End Function

        Public Function EmbossLaplacian(ByVal b As Bitmap) As Boolean
            Return Convolution(b, {-1, 0, -1, 0, 4, 0, -1, 0, -1}, 1, 127)
        End Function

        Public Function EdgeDetectQuick(ByVal b As Bitmap) As Boolean
            Return Convolution(b, {-1, -1, -1, 0, 0, 0, 1, 1, 1}, 1, 127)
        End Function

        Public Function EdgeDetectHorizontal(ByVal b As Bitmap) As Boolean
            Return Neighbourhood(b, Function(n) Math.Abs(Sum({-1, -2, -1, 0, 0, 0, 1, 2, 1}, n)))
        End Function

        Public Function EdgeDetectVertical(ByVal b As Bitmap) As Boolean
            Return Neighbourhood(b, Function(n) Math.Abs(Sum({-1, 0, 1, -2, 0, 2, -1, 0, 1}, n)))
        End Function

        ''' <summary>
        ''' Kirsh (1), Prewitt (2) or Sobel (3) edges, cut to 0 below nThreshold.
        ''' </summary>
        Public Function EdgeDetectConvolution(ByVal b As Bitmap, ByVal nType As Short, ByVal nThreshold As Byte) As Boolean
            Select Case nType
                Case 1
                    Return Gradient(b, {5, 5, 5, -3, 0, -3, -3, -3, -3}, nThreshold)
                Case 2
                    Return Gradient(b, {1, 1, 1, 0, 0, 0, -1, -1, -1}, nThreshold)
                Case 3
                    Return Gradient(b, {1, 2, 1, 0, 0, 0, -1, -2, -1}, nThreshold)
            End Select
            Return False
        End Function

        ''' <summary>
        ''' The largest difference between the pixel and a neighbour, cut to 0 below nThreshold.
        ''' </summary>
        Public Function EdgeDetectHomogenity(ByVal b As Bitmap, ByVal nThreshold As Byte) As Boolean
            Return Neighbourhood(b, Function(n) CutOff(LargestDifference(n, {0, 1, 2, 3, 5, 6, 7, 8}, {4, 4, 4, 4, 4, 4, 4, 4}), nThreshold))
        End Function

        ''' <summary>
        ''' The largest difference across the pixel between opposite neighbours, cut to 0 below
        ''' nThreshold.
        ''' </summary>
        Public Function EdgeDetectDifference(ByVal b As Bitmap, ByVal nThreshold As Byte) As Boolean
            Return Neighbourhood(b, Function(n) CutOff(OppositeDifference(n), nThreshold))
        End Function

        ''' <summary>
        ''' Raises a pixel to the difference across it where that difference reaches nThreshold.
        ''' </summary>
        Public Function EdgeEnhance(ByVal b As Bitmap, ByVal nThreshold As Byte) As Boolean
            Return Neighbourhood(b, Function(n) Math.Max(n(4), CutOff(OppositeDifference(n), nThreshold)))
        End Function

        Private Shared Function OppositeDifference(ByVal n As Integer()) As Integer
            Return LargestDifference(n, {0, 1, 2, 3}, {8, 7, 6, 5})
        End Function

        Private Shared Function LargestDifference(ByVal n As Integer(), ByVal First As Integer(), ByVal Second As Integer()) As Integer
            Dim Largest As Integer = 0
            For Index As Integer = 0 To First.Length - 1
                Largest = Math.Max(Largest, Math.Abs(n(First(Index)) - n(Second(Index))))
            Next
            Return Largest
        End Function

#End Region

#Region " Displacement filters "

        ''' <summary>
        ''' Fills each pixel from the source point that Source gives for it, clamped to the image:
        ''' the nearest pixel, or with AntiAlias the bilinear mix of the four around it.
        ''' </summary>
        Private Shared Function Displace(ByVal b As Bitmap, ByVal Source As Func(Of Integer, Integer, PointF), ByVal AntiAlias As Boolean) As Boolean
            Dim Stride As Integer
            Dim Pixels As Byte() = ReadPixels(b, Stride)
            Dim Target(Pixels.Length - 1) As Byte
            Dim MaxX As Integer = b.Width - 1
            Dim MaxY As Integer = b.Height - 1
            For Y As Integer = 0 To MaxY
                For X As Integer = 0 To MaxX
                    Dim Point As PointF = Source(X, Y)
                    Dim SX As Double = Math.Min(Math.Max(Point.X, 0), MaxX)
                    Dim SY As Double = Math.Min(Math.Max(Point.Y, 0), MaxY)
                    Dim Offset As Integer = Y * Stride + X * 3
                    If AntiAlias Then
                        Dim X0 As Integer = CInt(Math.Floor(SX))
                        Dim Y0 As Integer = CInt(Math.Floor(SY))
                        Dim X1 As Integer = Math.Min(X0 + 1, MaxX)
                        Dim Y1 As Integer = Math.Min(Y0 + 1, MaxY)
                        Dim FX As Double = SX - X0
                        Dim FY As Double = SY - Y0
                        For Channel As Integer = 0 To 2
                            Dim Top As Double = Pixels(Y0 * Stride + X0 * 3 + Channel) * (1 - FX) + Pixels(Y0 * Stride + X1 * 3 + Channel) * FX
                            Dim Bottom As Double = Pixels(Y1 * Stride + X0 * 3 + Channel) * (1 - FX) + Pixels(Y1 * Stride + X1 * 3 + Channel) * FX
                            Target(Offset + Channel) = Clamp(Top * (1 - FY) + Bottom * FY)
                        Next
                    Else
                        Dim From As Integer = CInt(Math.Round(SY)) * Stride + CInt(Math.Round(SX)) * 3
                        For Channel As Integer = 0 To 2
                            Target(Offset + Channel) = Pixels(From + Channel)
                        Next
                    End If
                Next
            Next
            WritePixels(b, Target)
            Return True
        End Function

        ''' <summary>
        ''' Displacement by the distance and angle of each pixel from the image centre: Polar gives
        ''' the source distance and angle for them.
        ''' </summary>
        Private Shared Function DisplacePolar(ByVal b As Bitmap, ByVal Polar As Func(Of Double, Double, PointF), ByVal AntiAlias As Boolean) As Boolean
            Dim CX As Double = (b.Width - 1) / 2.0
            Dim CY As Double = (b.Height - 1) / 2.0
            Return Displace(b, Function(x, y)
                                   Dim Moved As PointF = Polar(Math.Sqrt((x - CX) ^ 2 + (y - CY) ^ 2), Math.Atan2(y - CY, x - CX))
                                   Return New PointF(CSng(CX + Moved.X * Math.Cos(Moved.Y)), CSng(CY + Moved.X * Math.Sin(Moved.Y)))
                               End Function, AntiAlias)
        End Function

        Public Function RandomJitter(ByVal b As Bitmap, ByVal nDegree As Short) As Boolean
            Return Displace(b, Function(x, y) New PointF(x + Randomizer.Next(-nDegree, nDegree + 1), y + Randomizer.Next(-nDegree, nDegree + 1)), False)
        End Function

        ''' <summary>
        ''' Turns each pixel about the centre by fDegree radians for each pixel of distance.
        ''' </summary>
        Public Function Swirl(ByVal b As Bitmap, ByVal fDegree As Double, ByVal bSmoothing As Boolean) As Boolean
            Return DisplacePolar(b, Function(r, a) New PointF(CSng(r), CSng(a + fDegree * r)), bSmoothing)
        End Function

        ''' <summary>
        ''' Bulges the disc inside the shorter half side out, as seen on a sphere.
        ''' </summary>
        Public Function Sphere(ByVal b As Bitmap, ByVal bSmoothing As Boolean) As Boolean
            Dim Radius As Double = Math.Min(b.Width, b.Height) / 2.0
            Return DisplacePolar(b, Function(r, a) New PointF(CSng(If(r < Radius, r * r / Radius, r)), CSng(a)), bSmoothing)
        End Function

        ''' <summary>
        ''' Shifts rows and columns along sine waves of nWave pixels.
        ''' </summary>
        Public Function Wave(ByVal b As Bitmap, ByVal nWave As Double, ByVal bSmoothing As Boolean) As Boolean
            Return Displace(b, Function(x, y) New PointF(CSng(x + nWave * Math.Sin(2 * Math.PI * y / 128.0)), CSng(y + nWave * Math.Cos(2 * Math.PI * x / 128.0))), bSmoothing)
        End Function

        ''' <summary>
        ''' Stretches the middle out: each pixel comes from factor times the square root of its
        ''' distance from the centre.
        ''' </summary>
        Public Function TimeWarp(ByVal b As Bitmap, ByVal factor As Byte, ByVal bSmoothing As Boolean) As Boolean
            Return DisplacePolar(b, Function(r, a) New PointF(CSng(factor * Math.Sqrt(r)), CSng(a)), bSmoothing)
        End Function

        ''' <summary>
        ''' Rings about the centre: each pixel turns by fDegree times the sine of its distance.
        ''' </summary>
        Public Function MoireEffect(ByVal b As Bitmap, ByVal fDegree As Double) As Boolean
            Return DisplacePolar(b, Function(r, a) New PointF(CSng(r), CSng(a + fDegree * Math.Sin(r))), False)
        End Function

        ''' <summary>
        ''' Gives each square of pixel by pixel the colour of its top left pixel, with black lines
        ''' between the squares when bGrid is set.
        ''' </summary>
        Public Function Pixelate(ByVal b As Bitmap, ByVal pixel As Short, ByVal bGrid As Boolean) As Boolean
            Displace(b, Function(x, y) New PointF(x - x Mod pixel, y - y Mod pixel), False)
            If bGrid Then DrawGrid(b, pixel)
            Return True
        End Function

        Private Shared Sub DrawGrid(ByVal b As Bitmap, ByVal Size As Integer)
            Using g As Graphics = Graphics.FromImage(b)
                For X As Integer = 0 To b.Width - 1 Step Size
                    g.DrawLine(Pens.Black, X, 0, X, b.Height - 1)
                Next
                For Y As Integer = 0 To b.Height - 1 Step Size
                    g.DrawLine(Pens.Black, 0, Y, b.Width - 1, Y)
                Next
            End Using
        End Sub

#End Region

    End Class

End Namespace
