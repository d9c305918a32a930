Imports System.Runtime.CompilerServices

Namespace Global.modFunciones

    Public Module FuncUtiles

        ''' <summary>
        ''' Completa el texto con el caracter hasta el largo pedido, a la izquierda (numeros) o a
        ''' la derecha (textos); un texto mas largo se corta al largo, como piden los campos de
        ''' ancho fijo.
        ''' </summary>
        <Extension()>
        Public Function CerosAIzq(cadena As String, largo As Integer, Optional caracter As String = "0", Optional izquierda As Boolean = True) As String
            Dim c As Char = If(String.IsNullOrEmpty(caracter), "0"c, caracter(0))
            cadena = If(cadena, "")
            If izquierda Then Return Right(cadena.PadLeft(largo, c), largo)
            Return Left(cadena.PadRight(largo, c), largo)
        End Function

        ''' <summary>Arma una ventana con la barra y la etiqueta dadas; quien llama la muestra y avanza.</summary>
        Public Function FormularioProgreso(barra As ProgressBar, etiqueta As Label) As Form
            Dim frm As New Form With {.Text = "Procesando...", .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False,
                                      .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(420, 110), .TopMost = True}
            etiqueta.Dock = DockStyle.Top
            etiqueta.Height = 30
            barra.Dock = DockStyle.Top
            frm.Controls.Add(barra)
            frm.Controls.Add(etiqueta)
            Return frm
        End Function

        ''' <summary>Muestra una ventana de espera con el mensaje; se cierra con CerrarBarraDeProgreso.</summary>
        Public Function CargarBarraDeProgreso(Optional mensaje As String = "Procesando, espere por favor...") As Form
            Dim frm = FormularioProgreso(New ProgressBar With {.Style = ProgressBarStyle.Marquee}, New Label With {.Text = mensaje})
            frm.Show()
            Application.DoEvents()
            Return frm
        End Function

        Public Sub CerrarBarraDeProgreso(frm As Form)
            If frm IsNot Nothing AndAlso Not frm.IsDisposed Then frm.Close()
        End Sub

    End Module

End Namespace
