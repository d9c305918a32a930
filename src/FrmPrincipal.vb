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

    Private Sub mnuGestionSucursal_Click(sender As Object, e As EventArgs) Handles mnuGestionSucursal.Click
        Abrir(New FrmGestionSucursal)
    End Sub

    Private Sub mnuReposicion_Click(sender As Object, e As EventArgs) Handles mnuReposicion.Click
        Abrir(New FrmReposicion)
    End Sub

    Private Sub mnuInventarioDeposito_Click(sender As Object, e As EventArgs) Handles mnuInventarioDeposito.Click
        ' El control de un deposito de la sucursal, con lo que el sistema tiene en stock alli.
        Dim dlg As New modStock.DlgDeposito(ClsVariablesSesion.Instancia, True, Nothing, False, ClsEnumerados.PermisoDeposito.SoloStock)
        If dlg.ShowDialog = DialogResult.OK AndAlso dlg.Tag IsNot Nothing Then
            Dim inventario As New inventario_deposito
            inventario.FillByDepositoStock(CType(dlg.Tag, deposito).id, ClsVariablesSesion.Instancia.getConn)
            Abrir(New FrmInventarioDeposito(inventario))
        End If
    End Sub

    Private Sub mnuImportarPreciosExcel_Click(sender As Object, e As EventArgs) Handles mnuImportarPreciosExcel.Click
        Abrir(New FrmImportarPreciosExcel(ClsVariablesSesion.Instancia))
    End Sub

    Private Sub mnuNuevoAsociado_Click(sender As Object, e As EventArgs) Handles mnuNuevoAsociado.Click
        Abrir(New FrmAsociado(""))
    End Sub

    ''' <summary>Abre una pantalla dentro de la ventana principal, si el usuario tiene permiso.</summary>
    Private Sub Abrir(frm As Form)
        ClsPermisos.loadForm(frm, False).Show()
    End Sub

End Class
