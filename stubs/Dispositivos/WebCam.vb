' Stand-in for the webcam (modEntidad.WebCam), a device this machine lacks. While started, each
' tick of the caller's timer puts a new frame in the picture box: an image it makes (a face-like
' drawing with the time), as a camera would hand back; Capturar keeps the current frame.
Namespace modEntidad

    Public Class WebCam

        Private cuadro As Integer

        ''' <summary>Starts the camera: the form's timer now ticks frames.</summary>
        Public Sub Iniciar(timer As Timer, formulario As Form)
            cuadro = 0
            timer.Interval = 100
            timer.Start()
        End Sub

        Public Sub Detener(timer As Timer)
            timer.Stop()
        End Sub

        ''' <summary>Shows the next frame.</summary>
        Public Sub timer_tick(destino As PictureBox)
            cuadro += 1
            destino.Image = Cuadro_(destino.Width, destino.Height)
        End Sub

        ''' <summary>Keeps the frame on show as the picture (a new one if none is on show yet).</summary>
        Public Sub Capturar(destino As PictureBox)
            If destino.Image Is Nothing Then timer_tick(destino)
            destino.Image = New Bitmap(destino.Image)
        End Sub

        Private Function Cuadro_(ancho As Integer, alto As Integer) As Bitmap
            Dim bmp As New Bitmap(Math.Max(ancho, 64), Math.Max(alto, 64))
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.FromArgb(200, 210 - (cuadro Mod 40), 220))
                Dim w = bmp.Width, h = bmp.Height
                g.FillEllipse(Brushes.Tan, w \ 4, h \ 6, w \ 2, h \ 2)
                g.FillEllipse(Brushes.SteelBlue, w \ 6, h * 2 \ 3, w * 2 \ 3, h \ 2)
                g.DrawString(Date.Now.ToString("HH:mm:ss"), SystemFonts.DefaultFont, Brushes.Black, 2, 2)
            End Using
            Return bmp
        End Function

    End Class

End Namespace
