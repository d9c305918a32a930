' Windows Forms screen that lists notifications in a grid and edits them in an HTML editor. A
' split container switches between the list in Panel1 and the editor in Panel2. Selecting a row
' stores the item in Cls.Notificacion, fills the assigned-role and assigned-user trees and renders
' a preview. The editor is a tinyMCE page loaded in a WebBrowser and driven through its SetContent
' and GetContent scripts. Saving copies the editor text and dates into Cls.Notificacion, then
' persists it with the checked tree nodes inside a transaction.
Imports modEntities
Imports modEstilos

Public Class FrmNotificaciones

#Region "Declaraciones"
    ''' <summary>
    ''' Holds the current notification for every handler: selection sets it, and modify and save
    ''' read it.
    ''' </summary>
    Dim Cls As New ClsNotificaciones
    Dim maximizada As Boolean
    Dim frmAdmTareas As modComunicacion.FrmAdmTareas
#End Region

#Region "Load del formulario"
    Private Sub FrmNotificaciones_Load(sender As Object, e As EventArgs) Handles Me.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        ' Columns come from the designer, so the grid must not add one for each property of the
        ' bound item.
        dgvNotificaciones.AutoGenerateColumns = False
        ' The form opens in list view with the editor hidden.
        splPrincipal.Panel2Collapsed = True
        ' True loads active notifications, matching the initial "Buscar Notificaciones Inactivas"
        ' button text.
        dgvNotificaciones.DataSource = Cls.CargarNotificaciones(True)
        ' The edition trees are built with False, while the selection handler builds the assigned
        ' trees with True.
        Cls.ArmarArbolRoles(trvRolesEdicion, False)
        Cls.ArmarArbolUsuarios(trvUsuariosEdicion, False)
        CrearEditor()
    End Sub
#End Region

#Region "Formulario"
    Sub CrearEditor()
        ' Only the script file is checked before navigating; the tinymce.htm page itself is not.
        Dim archivoJs As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tinymce\jscripts\tiny_mce\tiny_mce.js")
        If IO.File.Exists(archivoJs) Then
            Dim archivoHtml As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tinymce\tinymce.htm")
            webNuevo.Url = New Uri("file:///" & archivoHtml.Replace("\", "/"))
        Else
            MessageBox.Show("No se puede encontrar los javascrip del plugin tinyMCE . Asegurarse que el directorio este en la misma ubicacion que el archivo tinymce.htm (Se busco el archivo en " & archivoJs & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub dgvNotificaciones_SelectionChanged(sender As Object, e As EventArgs) Handles dgvNotificaciones.SelectionChanged
        ' CurrentRow is Nothing when the grid is empty or its data source is being replaced.
        If dgvNotificaciones.CurrentRow IsNot Nothing Then
            Cls.Notificacion = CType(dgvNotificaciones.CurrentRow.DataBoundItem, notificacion)
            Cls.ArmarArbolRoles(trvRolesAsignados, True)
            Cls.ArmarArbolUsuarios(trvUsuariosAdignados, True)
            webMostrar.DocumentText = ClsNotificaciones.MostrarNotificaciones(Cls.Notificacion)
        End If
    End Sub

    Private Sub btnBuscarInactivas_Click(sender As Object, e As EventArgs) Handles btnBuscarInactivas.Click
        ' The button text is the toggle state, so changing either label string breaks the switch.
        If btnBuscarInactivas.Text = "Buscar Notificaciones Inactivas" Then
            dgvNotificaciones.DataSource = Cls.CargarNotificaciones(False)
            btnBuscarInactivas.Text = "Buscar Notificaciones Activas"
        ElseIf btnBuscarInactivas.Text = "Buscar Notificaciones Activas" Then
            dgvNotificaciones.DataSource = Cls.CargarNotificaciones(True)
            btnBuscarInactivas.Text = "Buscar Notificaciones Inactivas"
        End If
    End Sub

    Private Sub btnNuevaNotif_Click(sender As Object, e As EventArgs) Handles btnNuevaNotif.Click
        splPrincipal.Panel1Collapsed = True
        splPrincipal.Panel2Collapsed = False
        Cls.Notificacion = Nothing
        Cls.Notificacion.EstadoFila = "N"c
        chkFin.Checked = False
        ' Only top-level nodes are cleared.
        For Each unTreeNode As TreeNode In trvUsuariosEdicion.Nodes : unTreeNode.Checked = False : Next
        For Each unTreeNode As TreeNode In trvRolesEdicion.Nodes : unTreeNode.Checked = False : Next
    End Sub

    Private Sub btnModificarNotif_Click(sender As Object, e As EventArgs) Handles btnModificarNotif.Click
        splPrincipal.Panel1Collapsed = True
        splPrincipal.Panel2Collapsed = False
        With Cls.Notificacion
            dtpInicio.Value = .fecha_inicio
            ' 1900-01-01 means "no end date", the same value btnGuardar writes when chkFin is
            ' unchecked.
            If .fecha_fin <> CDate("1900-01-01") Then
                dtpFin.Value = .fecha_fin
                chkFin.Checked = True
            Else
                chkFin.Checked = False
            End If
            .EstadoFila = "U"c
            ' This needs the tinymce page to be fully loaded, because SetContent is a script
            ' defined on it.
            webNuevo.Document.InvokeScript("SetContent", {.mensaje})
            For Each unTreeNode As TreeNode In trvUsuariosEdicion.Nodes : unTreeNode.Checked = False : Next
            For Each unTreeNode As TreeNode In trvRolesEdicion.Nodes : unTreeNode.Checked = False : Next
            For Each unRec As notificacion_receptor In .lstNotificacionReceptor
                ' A user id is tested first, so a receptor with both ids set checks only the user
                ' node.
                If unRec.usuario_id > 0 Then
                    For Each unTreeNode As TreeNode In trvUsuariosEdicion.Nodes
                        If DirectCast(unTreeNode.Tag, usuario).id = unRec.usuario_id Then
                            unTreeNode.Checked = True
                        End If
                    Next
                ElseIf unRec.rol_id > 0 Then
                    For Each unTreeNode As TreeNode In trvRolesEdicion.Nodes
                        If DirectCast(unTreeNode.Tag, rol).id = unRec.rol_id Then
                            unTreeNode.Checked = True
                        End If
                    Next
                End If
            Next
        End With
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim str As Object = webNuevo.Document.InvokeScript("GetContent")
        With Cls.Notificacion
            .mensaje = CStr(str)
            .fecha_inicio = dtpInicio.Value
            ' When the end box is unchecked, fecha_fin is set to 1900-01-01, meaning "no end date".
            If chkFin.Checked Then .fecha_fin = dtpFin.Value Else .fecha_fin = CDate("1900-01-01")
        End With
        Try
            ' The transaction must be started before persisting, and it is closed through gettrn.
            Cls.IniciarTrn()
            Cls.PersistirNotificacion(trvUsuariosEdicion, trvRolesEdicion)
            Cls.gettrn.Commit()
            MessageBox.Show("La notificación se ha guardado con éxito", "Éxito!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            splPrincipal.Panel1Collapsed = False
            splPrincipal.Panel2Collapsed = True
        Catch ex As Exception
            ' On any failure the save is rolled back and the editor stays open, because the panels
            ' are not switched back.
            Cls.gettrn.Rollback()
            MessageBox.Show("Ocurrio un error al intentar guardar la notificación" & vbNewLine & ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        splPrincipal.Panel1Collapsed = False
        splPrincipal.Panel2Collapsed = True
    End Sub

    Private Sub chkFin_CheckedChanged(sender As Object, e As EventArgs) Handles chkFin.CheckedChanged
        dtpFin.Enabled = chkFin.Checked
    End Sub

    Private Sub cmsNotif_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsNotif.Opening
        ' This is checked each time the menu opens, so editing is offered only when the grid has
        ' rows.
        If dgvNotificaciones.RowCount > 0 Then
            btnModificarNotif.Enabled = True
        Else
            btnModificarNotif.Enabled = False
        End If
    End Sub

#End Region


End Class
