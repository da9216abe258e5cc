Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace WELMERIA.Utilities

    Public NotInheritable Class ImageProcess

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Saves the image as a JPEG file of the given size (the image is scaled to it) and
        ''' quality (0-100).
        ''' </summary>
        Public Shared Sub SaveJpeg(ByVal path As String, ByVal img As Bitmap, ByVal width As Integer, ByVal height As Integer, ByVal quality As Integer)
            ' Quality is clamped, so 150 becomes 100 and -5 becomes 0. It is then passed to the
            ' encoder as a Long, the type the Quality parameter takes.
            quality = Math.Max(0, Math.Min(100, quality))
            Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using encoderParams As New EncoderParameters(1)
                encoderParams.Param(0) = New EncoderParameter(Encoder.Quality, CLng(quality))
                ' The image is stretched to exactly width by height with no aspect ratio kept, so
                ' a 400x300 source saved at 100x100 is squashed. The source bitmap is left as it
                ' is and is not disposed here.
                Using scaled As New Bitmap(width, height)
                    Using g As Graphics = Graphics.FromImage(scaled)
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.DrawImage(img, 0, 0, width, height)
                    End Using
                    scaled.Save(path, codec, encoderParams)
                End Using
            End Using
        End Sub

    End Class

End Namespace
