Imports modEntities
Imports modFunciones

Namespace Global.modEntidad

    ''' <summary>Muestra una foto en grande.</summary>
    Public Class FrmVerFoto
        Inherits Form

        ''' <summary>
        ''' Zoom scales the image to fit while keeping its proportions.
        ''' </summary>
        Friend pbFoto As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

        Public Sub New(f As foto, sesion As ClsVariablesSesion)
            Text = "Foto"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(640, 560)
            Controls.Add(pbFoto)
            ' The image is built from the foto bytes by FuncUtiles.Bytes2Image. The sesion
            ' argument is not used.
            pbFoto.Image = FuncUtiles.Bytes2Image(f.foto)
        End Sub

    End Class

End Namespace
