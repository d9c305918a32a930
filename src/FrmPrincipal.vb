Imports modEntities
Imports modPermisos

''' <summary>
''' La ventana principal: contiene las pantallas y abre desde su menu las que ninguna otra
''' pantalla abre.
''' </summary>
Public Class FrmPrincipal

    Private Sub FrmPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With ClsVariablesSesion.Instancia
            Me.Text = "Enterprise - " & .Empresa.razonsocial & " - " & .Sucursal.nombre
            lblSesion.Text = "Usuario: " & .Usuario.ApeyNom & "   Sucursal: " & .Sucursal.nombre
        End With
    End Sub

    Private Sub mnuRendiciones_Click(sender As Object, e As EventArgs) Handles mnuRendiciones.Click
        Abrir(New FrmRendiciones)
    End Sub

    Private Sub mnuProcesoEcom_Click(sender As Object, e As EventArgs) Handles mnuProcesoEcom.Click
        Abrir(New FrmProcesoEcom)
    End Sub

    Private Sub mnuDevengamientos_Click(sender As Object, e As EventArgs) Handles mnuDevengamientos.Click
        Abrir(New FrmDevengamientos)
    End Sub

    Private Sub mnuPagosCtaDigital_Click(sender As Object, e As EventArgs) Handles mnuPagosCtaDigital.Click
        Abrir(New FrmPagosCtaDigital)
    End Sub

    Private Sub mnuNotificaciones_Click(sender As Object, e As EventArgs) Handles mnuNotificaciones.Click
        Abrir(New FrmNotificaciones)
    End Sub

    Private Sub mnuExportarDatosMovil_Click(sender As Object, e As EventArgs) Handles mnuExportarDatosMovil.Click
        Abrir(New FrmExportarDatosMovil(ClsVariablesSesion.Instancia))
    End Sub

    Private Sub mnuBuscarProveedores_Click(sender As Object, e As EventArgs) Handles mnuBuscarProveedores.Click
        Abrir(New DlgProveedor)
    End Sub

    Private Sub mnuVendedores_Click(sender As Object, e As EventArgs) Handles mnuVendedores.Click
        Abrir(New DlgVendedor)
    End Sub

    Private Sub mnuPagoComisiones_Click(sender As Object, e As EventArgs) Handles mnuPagoComisiones.Click
        Abrir(New FrmPagoComisiones)
    End Sub

    ''' <summary>Abre una pantalla dentro de la ventana principal, si el usuario tiene permiso.</summary>
    Private Sub Abrir(frm As Form)
        ClsPermisos.loadForm(frm, False).Show()
    End Sub

End Class
