Imports modEntities

''' <summary>
''' Asks another user for an authorization: one of the users whose roles hold the permission
''' chooses himself and gives his password (usuario.clave keeps its SHA-1); right, the
''' authorization is recorded (usuario_autorizado) and the dialog closes with OK.
''' </summary>
Public Class FrmAutorizar
    Inherits Form

    Friend WithEvents lblMensaje As New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(6)}
    Friend WithEvents cbxUsuario As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 48), .Width = 250, .DisplayMember = "ApeyNom"}
    Friend WithEvents txtClave As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(90, 78), .Width = 250}
    Friend WithEvents btnAceptar As New Button With {.Text = "Autorizar", .Location = New Point(180, 112)}
    ''' <summary>
    ''' Cancelar closes the dialog with Cancel through its DialogResult, with no handler and nothing
    ''' recorded.
    ''' </summary>
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Location = New Point(265, 112), .DialogResult = DialogResult.Cancel}

    Private ReadOnly sesion As ClsVariablesSesion
    ''' <summary>
    ''' The permission name both filters the candidate users and is stored with the authorization.
    ''' </summary>
    Private ReadOnly permiso As String

    Public Sub New(sesion As ClsVariablesSesion, permiso As String, descripcion As String)
        Me.sesion = sesion
        Me.permiso = permiso
        Text = "Autorización"
        ' The description is appended after a space only when it is not empty.
        lblMensaje.Text = "La operación requiere la autorización de un usuario con el permiso " & permiso & "." & If(descripcion = "", "", " " & descripcion)
        ClientSize = New Size(360, 145)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange({lblMensaje, New Label With {.Text = "Usuario", .Location = New Point(10, 51), .AutoSize = True}, cbxUsuario,
                           New Label With {.Text = "Clave", .Location = New Point(10, 81), .AutoSize = True}, txtClave, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ' Active users holding the permission through any of their roles, ordered by surname then
        ' name; DISTINCT keeps a user whose several roles grant it from being listed twice. An
        ' empty list leaves no selected item, which the click handler reports.
        cbxUsuario.DataSource = ClsDatos.Lista(Of usuario)("SELECT DISTINCT u.* FROM usuario u JOIN usuario_rol ur ON ur.usuario_id = u.id JOIN rol_permiso rp ON rp.rol_id = ur.rol_id" &
                                                          " JOIN permiso p ON p.id = rp.permiso_id WHERE p.nombre = @p0 AND u.activo ORDER BY u.apellido, u.nombre", sesion.getConn, permiso)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim u = TryCast(cbxUsuario.SelectedItem, usuario)
        If u Is Nothing Then
            MessageBox.Show("Ningún usuario tiene el permiso " & permiso & ".", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' SHA-1 of the UTF-8 password as 40 lowercase hex digits: BitConverter gives pairs such as
        ' "A1-0F", and removing the dashes and lowering the case gives "a10f".
        Dim hash = BitConverter.ToString(Security.Cryptography.SHA1.Create.ComputeHash(System.Text.Encoding.UTF8.GetBytes(txtClave.Text))).Replace("-", "").ToLower
        ' The stored hash is read from the database for the chosen user; a Nothing result becomes
        ' an empty string, which never equals the hash, so the check fails.
        If CStr(If(ClsDatos.Escalar("SELECT clave FROM usuario WHERE id = @p0", sesion.getConn, u.id), "")) <> hash Then
            MessageBox.Show("La clave no es correcta.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtClave.SelectAll()
            Return
        End If
        ' The chosen authorizer goes in usuario_id and the session user who asked for the
        ' authorization goes in autorizado_id.
        Dim ua As New usuario_autorizado With {.usuario_id = u.id, .autorizado_id = sesion.Usuario.id, .permiso = permiso, .fechahora = ClsMain.FechaHora}
        ua.Insert(sesion.getConn, Nothing)
        ' Tag hands the authorizing user back to the caller; setting DialogResult then closes the
        ' modal dialog with OK.
        Tag = u
        DialogResult = DialogResult.OK
    End Sub

End Class
