Imports modEntities
Imports modPermisos

''' <summary>
''' La ventana principal: contiene las pantallas y abre desde su menu las que ninguna otra
''' pantalla abre.
''' </summary>
Public Class FrmPrincipal

    ''' <summary>
    ''' Runs on Load and reads the session singleton, so its Empresa, Sucursal and Usuario must
    ''' already be set when the main form loads. For example, with razonsocial "X" and branch
    ''' "Centro", the title becomes "Enterprise - X - Centro".
    ''' </summary>
    Private Sub FrmPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With ClsVariablesSesion.Instancia
            Me.Text = "Enterprise - " & .Empresa.razonsocial & " - " & .Sucursal.nombre
            lblSesion.Text = "Usuario: " & .Usuario.ApeyNom & "   Sucursal: " & .Sucursal.nombre
        End With
    End Sub

    ''' <summary>
    ''' Each menu handler builds a new instance of its screen on every click and hands it to Abrir;
    ''' none of them keeps a reference to it.
    ''' </summary>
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

    Private Sub mnuConvenio_Click(sender As Object, e As EventArgs) Handles mnuConvenio.Click
        Abrir(New FrmConvenio)
    End Sub

    Private Sub mnuNotificaciones_Click(sender As Object, e As EventArgs) Handles mnuNotificaciones.Click
        Abrir(New FrmNotificaciones)
    End Sub

    Private Sub mnuExportarDatosMovil_Click(sender As Object, e As EventArgs) Handles mnuExportarDatosMovil.Click
        ' This screen and FrmImportarPreciosExcel receive the session singleton itself through
        ' their constructor.
        Abrir(New FrmExportarDatosMovil(ClsVariablesSesion.Instancia))
    End Sub

    Private Sub mnuBuscarProveedores_Click(sender As Object, e As EventArgs) Handles mnuBuscarProveedores.Click
        ' The supplier and seller dialogs go through Abrir like any other screen, and nothing here
        ' reads their DialogResult or Tag.
        Abrir(New DlgProveedor)
    End Sub

    Private Sub mnuVendedores_Click(sender As Object, e As EventArgs) Handles mnuVendedores.Click
        Abrir(New DlgVendedor)
    End Sub

    Private Sub mnuPagoComisiones_Click(sender As Object, e As EventArgs) Handles mnuPagoComisiones.Click
        Abrir(New FrmPagoComisiones)
    End Sub

    ' Los reportes de FrmReportes, por grupo: el titulo de la entrada y el metodo que la abre.
    Private Shared ReadOnly Reportes As String(,) = {
        {"Contables", "Balance de sumas y saldos", "BalanceSumasYSaldos"}, {"Contables", "Libro mayor", "LibroMayor"},
        {"Contables", "Libro IVA ventas por punto de venta", "LibroIvaVentaPtoVta"}, {"Contables", "Gastos bancarios", "GastosBancarios"},
        {"Ventas", "Utilidades por ventas", "ReporteUtilidadesVentas"}, {"Ventas", "Ventas por rubro", "ReporteVentasPorRubro"},
        {"Ventas", "Ventas de productos sin refinanciación", "ReporteVentasProductosSinRefinanciacion"},
        {"Ventas", "Ventas de productos sin refinanciación (mayoristas)", "ReporteVentasProductosSinRefinanciacionMay"},
        {"Ventas", "Ventas de productos sin refinanciación, sin importes", "ReporteVentasProductosSinRefinanciacionSinImportes"},
        {"Ventas", "Ventas por vendedor", "ReporteRptVentasyKmsPorVendedores"},
        {"Ventas", "Comisiones para revendedores", "rptComisionesParaRevendedores"},
        {"Preventas", "Preventas de productos", "ReportePreVentasProductos"},
        {"Preventas", "Preventas de productos sin refinanciación", "ReportePreVentasProductosSinRefinanciacion"},
        {"Preventas", "Preventas de productos sin refinanciación (mayoristas)", "ReportePreVentasProductosSinRefinanciacionMay"},
        {"Preventas", "Preventas de productos sin refinanciación, sin importes", "ReportePreVentasProductosSinRefinanciacionSinImportes"},
        {"Preventas", "Preventas por vendedor", "ReporteRptPreVentasyKmsPorVendedores"},
        {"Preventas", "Preventas por vendedor, sin importes", "ReporteRptPreVentasyKmsPorVendedoresSinImportes"},
        {"Stock", "Stock valorizado", "StockValorizado"}, {"Stock", "Stock mínimo", "StockMinimo"},
        {"Stock", "Movimientos de un producto", "MovimientosProductos"}, {"Stock", "Movimientos de un producto, agrupados", "MovimientosProductosAgr"},
        {"Stock", "Movimientos por producto o depósito, agrupados", "MovimientosProductosDepositoAgr"}, {"Stock", "Reposiciones por período", "MovimientosPorFecha"},
        {"Clientes", "Clientes morosos", "ClientesMorososDistribuidoraBelvitix"}, {"Clientes", "Clientes morosos (mayoristas)", "ClientesMorososDistribuidoraBelvitixMayorista"},
        {"Clientes", "Ranking de incobrables por vendedor", "RankingIncobrablesDistribuidoraBelvitix"},
        {"Clientes", "Ranking de incobrables por vendedor (mayoristas)", "RankingIncobrablesDistribuidoraBelvitixMayorista"},
        {"Clientes", "Desempeño de usuarios (tareas)", "ReporteTareaUsuarios"}}

    ''' <summary>
    ''' A second Load handler fills mnuReportes from the Reportes table. Each row's group item is
    ''' looked up by its text and created only if it is missing, so groups appear in the order they
    ''' first occur: Contables, Ventas, Preventas, Stock, Clientes.
    ''' </summary>
    Private Sub FrmPrincipal_ArmarReportes(sender As Object, e As EventArgs) Handles MyBase.Load
        For i = 0 To Reportes.GetLength(0) - 1
            ' OfType skips separators and any other non-menu entries. An existing item whose text
            ' equals a group name is reused rather than duplicated.
            Dim grupo = mnuReportes.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(m) m.Text = Reportes(i, 0))
            If grupo Is Nothing Then grupo = CType(mnuReportes.DropDownItems.Add(Reportes(i, 0)), ToolStripMenuItem)
            ' The method name is stored in the item's Tag and read back from sender. Inside a VB
            ' For loop, a lambda that read Reportes(i, 2) would see the loop variable's last value
            ' for every item.
            grupo.DropDownItems.Add(Reportes(i, 1), Nothing, Sub(s, ev) Abrir(New FrmReportes(CStr(CType(s, ToolStripItem).Tag)))).Tag = Reportes(i, 2)
        Next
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
        ' The deposit is used only when the dialog ends with OK and leaves a Tag, which is cast to
        ' deposito.
        If dlg.ShowDialog = DialogResult.OK AndAlso dlg.Tag IsNot Nothing Then
            Dim inventario As New inventario_deposito
            ' The inventory is loaded by deposit id on the session connection before the screen is
            ' built, so FrmInventarioDeposito receives it already filled.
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

    ''' <summary>El cliente se elige con la busqueda de personas (solo clientes); su gestion se abre con el.</summary>
    Private Sub mnuGestionCliente_Click(sender As Object, e As EventArgs) Handles mnuGestionCliente.Click
        Dim dlg As New modEntidad.DlgEntidad(ClsVariablesSesion.Instancia)
        ' Checking chkSoloClientes before ShowDialog makes the search start limited to clients.
        dlg.chkSoloClientes.Checked = True
        ' Cancel, or OK with no Tag, ends the handler without a message.
        If dlg.ShowDialog <> DialogResult.OK OrElse dlg.Tag Is Nothing Then Return
        Dim cli As New cliente
        ' The cliente row is looked up by the chosen entity's id.
        cli.FillBycliente(CType(dlg.Tag, entidad).id, ClsVariablesSesion.Instancia.getConn)
        ' An entidad_id still at 0 after the fill means no cliente row matched. For example,
        ' choosing a person with id 57 who has no client record shows "<AyN> no es un cliente."
        ' and opens nothing.
        If cli.entidad_id = 0 Then
            MessageBox.Show(CType(dlg.Tag, entidad).AyN & " no es un cliente.", "Gestión de cliente", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Abrir(New FrmGestionCliente(cli))
    End Sub

    ''' <summary>Abre una pantalla dentro de la ventana principal, si el usuario tiene permiso.</summary>
    Private Sub Abrir(frm As Form)
        ' Every screen opened from this menu goes through here. The form returned by
        ' ClsPermisos.loadForm is shown modeless with Show, so the menu stays usable.
        ClsPermisos.loadForm(frm, False).Show()
    End Sub

End Class
