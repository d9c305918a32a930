Imports modEntities
Imports modEstilos

Namespace Global.modPermisos

    ''' <summary>
    ''' Permisos por rol: un usuario puede lo que tiene alguno de sus roles (tablas permiso,
    ''' rol_permiso, usuario_rol). El permiso de un formulario lleva el nombre de su clase.
    ''' </summary>
    Public Class ClsPermisos

        ''' <summary>
        ''' True si algun rol del usuario tiene el permiso. Un permiso que no existe se crea
        ''' (sin roles) con la descripcion dada. Con mostrarMensaje, avisa cuando no lo tiene.
        ''' </summary>
        Public Shared Function EstaAutorizadoPara(usuario As usuario, permiso As String, Optional mostrarMensaje As Boolean = False,
                                                  Optional grupo As String = "", Optional descripcion As String = "") As Boolean
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Using cmd = ClsDatos.Comando("INSERT IGNORE INTO permiso (nombre, descripcion, grupo) VALUES (@p0, @p1, @p2)", conn, Nothing, {permiso, descripcion, grupo})
                cmd.ExecuteNonQuery()
            End Using
            Dim autorizado As Boolean
            Using cmd = ClsDatos.Comando("SELECT COUNT(*) FROM permiso p JOIN rol_permiso rp ON rp.permiso_id = p.id " &
                                         "JOIN usuario_rol ur ON ur.rol_id = rp.rol_id WHERE p.nombre = @p0 AND ur.usuario_id = @p1",
                                         conn, Nothing, {permiso, usuario.id})
                autorizado = CInt(cmd.ExecuteScalar()) > 0
            End Using
            If Not autorizado AndAlso mostrarMensaje Then
                MessageBox.Show("El usuario no tiene permiso para: " & permiso, "Permisos", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return autorizado
        End Function

        Public Shared Function getPermisoForm(frm As Form) As Boolean
            Return EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, frm.GetType.Name, False, "FORMULARIOS", frm.Text)
        End Function

        ''' <summary>
        ''' Prepara un formulario para abrirlo: estilo y, si no es dialogo, dentro de la ventana
        ''' principal. Sin permiso avisa y el formulario se cierra al cargarse.
        ''' </summary>
        Public Shared Function loadForm(frm As Form, esDialogo As Boolean) As Form
            If Not getPermisoForm(frm) Then
                MessageBox.Show("El usuario no tiene permiso para abrir " & frm.Text, "Permisos", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                AddHandler frm.Load, Sub(s, e) frm.Close()
                Return frm
            End If
            ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
            If Not esDialogo Then
                ' Callers may set MdiParent back to Nothing to show it as a dialog (Mono: see DialogoMdi).
                modStock.DialogoMdi.Vigilar(frm)
                frm.MdiParent = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.IsMdiContainer)
            End If
            Return frm
        End Function

        Public Shared Function loadMForm(frm As Form) As Form
            Return loadForm(frm, False)
        End Function

    End Class

End Namespace
