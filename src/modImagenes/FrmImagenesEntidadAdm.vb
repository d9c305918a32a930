Imports modEntities
Imports modFunciones

Namespace Global.modImagenes

    ''' <summary>
    ''' La pestaña de documentos de una entidad: una imagen por cada tipo de documento (las
    ''' características "DOCUMENTO CLIENTE"), que van a las fotos de la entidad con el documento
    ''' como observación. La pestaña se aloja en otro formulario, que llama al Load para armarla.
    ''' </summary>
    Public Class FrmImagenesEntidadAdm
        Inherits Form

        ''' <summary>
        ''' The hosting form adds this tab page to its own tabs; its controls are created here but
        ''' only placed on the page in Load.
        ''' </summary>
        Public tbpImagenes As New TabPage With {.Name = "tbpImagenes", .Text = "Documentos"}
        Friend cbxDocumento As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200, .DisplayMember = "nombre"}
        Friend lstDocumentos As New ListBox With {.Dock = DockStyle.Left, .Width = 220, .DisplayMember = "observacion"}
        Friend pbDocumento As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Friend WithEvents btnAgregar As New Button With {.Text = "Agregar", .Width = 80}
        Friend WithEvents btnQuitar As New Button With {.Text = "Quitar", .Width = 80}
        ''' <summary>
        ''' Edited in place: photos are added to, removed from or marked in its lstFoto, and
        ''' ClsImagenFoto.PersistirFotos later stores them by EstadoFila.
        ''' </summary>
        Private ReadOnly ent As entidad

        Public Sub New(ent As entidad, editable As Boolean)
            Me.ent = ent
            btnAgregar.Enabled = editable
            btnQuitar.Enabled = editable
            ' Shows the selected photo's bytes; an empty list leaves no selection, which clears
            ' the picture.
            AddHandler lstDocumentos.SelectedIndexChanged, Sub() pbDocumento.Image = If(lstDocumentos.SelectedItem Is Nothing, Nothing, FuncUtiles.Bytes2Image(CType(lstDocumentos.SelectedItem, foto).foto))
        End Sub

        Public Sub FrmImagenesEntidadAdm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' Set before Refrescar, because Documentos takes the document names from this data
            ' source; Trim and ToUpper let the type match regardless of spacing or case.
            cbxDocumento.DataSource = ClsEnumerados.Instancia.lstCaracteristica.Where(Function(c) c.tipo.Trim.ToUpper = "DOCUMENTO CLIENTE").ToList
            Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            barra.Controls.AddRange({cbxDocumento, btnAgregar, btnQuitar})
            ' WinForms docks the last added control first, so the toolbar takes the top, the list
            ' the left, and the picture fills the rest.
            tbpImagenes.Controls.AddRange({pbDocumento, lstDocumentos, barra})
            Refrescar()
        End Sub

        Private Function Documentos() As List(Of foto)
            ' Only photos whose observacion is a document name are listed, so the entity's other
            ' photos never appear here; photos marked D stay in lstFoto but are hidden.
            Dim nombres = CType(cbxDocumento.DataSource, List(Of caracteristica)).Select(Function(c) c.nombre).ToList
            Return ent.lstFoto.FindAll(Function(f) f.EstadoFila <> "D" AndAlso nombres.Contains(f.observacion))
        End Function

        Private Sub Refrescar()
            lstDocumentos.DataSource = Documentos()
        End Sub

        ''' <summary>La imagen elegida de un archivo, como documento del tipo del combo.</summary>
        Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
            If cbxDocumento.SelectedItem Is Nothing Then Exit Sub
            Dim imagen = FuncUtiles.NewImage()
            If imagen Is Nothing Then Exit Sub
            ' The id is left at 0 and the state is N, so PersistirFotos inserts it; the
            ' observacion ties it to the chosen document type.
            ent.lstFoto.Add(New foto With {.foto = FuncUtiles.Image2Bytes(imagen), .observacion = CType(cbxDocumento.SelectedItem, caracteristica).nombre, .EstadoFila = "N"})
            Refrescar()
        End Sub

        Private Sub btnQuitar_Click(sender As Object, e As EventArgs) Handles btnQuitar.Click
            Dim f = TryCast(lstDocumentos.SelectedItem, foto)
            If f Is Nothing Then Exit Sub
            ' A photo with id 0 was never stored, so it is simply dropped; a stored one is marked
            ' D for PersistirFotos to delete.
            If f.id = 0 Then ent.lstFoto.Remove(f) Else f.EstadoFila = "D"
            Refrescar()
        End Sub

    End Class

End Namespace
