' Builds and runs the customer-management form for the customer in Cls.Cliente: sales,
' prefacturas, receipts, account and messages, each on its own tab. The Load handler sets up the
' tabs and adds child-form tabs the user is allowed to see. It then fills the first data and sets
' which buttons show. Changing tabs reloads only the data for the tab now shown. The add-invoice
' dialogs refresh sales, balances and invoice lines when they close with OK. ClsFacVta.Factura is
' shared state: the invoice grid's selection sets it, and both ConfigurarBotones and the
' invoice-lines grid read it.
Imports MySql.Data.MySqlClient
Imports modEntidad
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modStock
Imports modVentas

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: controls are set up before the first searches, and ConfigurarBotones
    ''' runs last among the loads. That way it reads ClsFacVta.Factura after BuscarVentas has filled
    ''' the invoice grid.
    ''' </summary>
    Private Sub FrmGestionCliente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AdecuarEstilos()

        WindowState = FormWindowState.Maximized

        ' Removes the designer's tab pages and adds back the four fixed pages in a set order. The
        ' tabs that depend on permissions are placed later, relative to tbpCuenta.
        tabGestion.TabPages.Clear()
        tabGestion.TabPages.Add(tbpVentas)
        tabGestion.TabPages.Add(tbpCuenta)
        tabGestion.TabPages.Add(tbpRecibos)
        tabGestion.TabPages.Add(tbpComunicaciones)

        ' A placeholder empresa shown as "(TODAS)" goes first in the combo, ahead of the listed
        ' companies. Its id is whatever a new empresa holds by default. The session's company is
        ' then selected.
        Dim todas As New empresa
        todas.razonsocial = "(TODAS)"
        Dim lstEmpresas As New List(Of empresa)
        lstEmpresas.Add(todas)
        lstEmpresas.AddRange(ClsEnumerados.Instancia.Empresas)
        With cbxEmpresa
            .ValueMember = "id"
            .DisplayMember = "razonsocial"
            .DataSource = lstEmpresas
            .SelectedValue = ClsVariablesSesion.Instancia.Empresa.id
        End With
        FuncUtiles.cbxAjustaAncho(cbxEmpresa)

        ' Each child form is always built, but it is started and given a tab only if the user has
        ' permission. Each insert goes at the current index of tbpCuenta, so it lands just before
        ' the account tab. For example, starting from Ventas, Cuenta, the three inserts give
        ' Ventas, OrdenEntrega, Remitos, Contrato, Cuenta.
        frmOEntrega = New FrmAdmOrdenesEntega(ClsVariablesSesion.Instancia, Cls.Cliente)
        If ClsPermisos.getPermisoForm(frmOEntrega) Then
            frmOEntrega.Iniciar()
            tabGestion.TabPages.Insert(tabGestion.TabPages.IndexOf(tbpCuenta), frmOEntrega.Pestaña)
        End If

        frmRemitosCliente = New FrmAdmRemitosCliente(ClsVariablesSesion.Instancia, Cls.Cliente)
        If ClsPermisos.getPermisoForm(frmRemitosCliente) Then
            frmRemitosCliente.Iniciar()
            tabGestion.TabPages.Insert(tabGestion.TabPages.IndexOf(tbpCuenta), frmRemitosCliente.Pestaña)
        End If

        frmContrato = New FrmContrato(Cls.Cliente)
        If ClsPermisos.getPermisoForm(frmContrato) Then
            frmContrato.Iniciar()
            tabGestion.TabPages.Insert(tabGestion.TabPages.IndexOf(tbpCuenta), frmContrato.Pestaña)
        End If

        ' True when any of the customer's categories, or any parent of one, has vEsMayoristaAdic
        ' set. A customer with no categories gives False.
        Dim mayorDescuento As Boolean = Cls.Cliente.lst_ClienteClienteCat.Exists(
            Function(x)
                Return x.Cliente_categoria.vEsMayoristaAdic OrElse x.Cliente_categoria.vLstPadres.Exists(Function(y) y.vEsMayoristaAdic)
            End Function)

        colFacLinProdStkIds.Visible = Not mayorDescuento
        colPrefLinProdStkIds.Visible = Not mayorDescuento

        btnFLVerAgrupacion.Image = My.Resources.Resources.categ
        btnPrefLinVerAgrupacion.Image = My.Resources.Resources.categ


        btnFLCambiarIDProdStk.Image = My.Resources.Resources.lock
        ' The grid's default and selection colours are saved in form fields before any data loads,
        ' so other code in the class can read the original values.
        backColorCelda = dgvComunicacion.DefaultCellStyle.BackColor
        selBackColCelda = dgvComunicacion.DefaultCellStyle.SelectionBackColor
        foreColorCelda = dgvComunicacion.DefaultCellStyle.ForeColor
        selForeColCelda = dgvComunicacion.DefaultCellStyle.SelectionForeColor

        ' The customer is cast to entidad to read AyNCliente for the window title.
        Text = "Gestión del Cliente: " & CType(Cls.Cliente, entidad).AyNCliente

        foto.Visible = False

        InicializarControles()


        ' For wholesale customers, the sales search starts three months before the session date.
        ' This is set after InicializarControles, so it is the start date BuscarVentas uses.
        If mayorDescuento Then
            dtpDesdeVenta.Value = ClsVariablesSesion.Instancia.FechaHoy.AddMonths(-3)
        End If
        RefrescarSaldo()
        BuscarVentas()
        InhabilitarResponder()
        bgsComunicacion.MoveFirst()

        ' If the first search returned prefacturas, the second panels of both splitters start
        ' collapsed.
        If dgvPrefactura.RowCount <> 0 Then
            splitVentas.Panel2Collapsed = True
            splitPrefactura.Panel2Collapsed = True
        End If

        ' Button visibility is changed only when the session company has the adicional
        ' configura_botones_gestion_cliente with value "1". Otherwise the designer's settings
        ' stay.
        If ClsVariablesSesion.Instancia.Empresa.hasAdicional("configura_botones_gestion_cliente", CStr(1)) Then
            ConfigurarBotones()
        End If

        cbxTipoEstdoCuenta.SelectedIndex = 0
    End Sub


    Private Sub InicializarControles()

        ' With AutoGenerateColumns off, only the designer-defined columns appear when data is
        ' bound.
        dgvComunicacion.AutoGenerateColumns = False

        With cbxRespEstado
            .DisplayMember = "nombre"
            .ValueMember = "id"
            ' Only states not marked as dadas de baja are offered. ToList gives the combo its own
            ' list.
            .DataSource = ClsEnumerados.Instancia.lst_ComunicacionEstado.FindAll(Function(x) Not x.vDadaDeBaja).ToList
        End With

        With cbxRespMotivo
            .DisplayMember = "descripcionModif"
            .ValueMember = "id"
            .DataSource = ClsCom.getArbolMotivos(0, "", "")
        End With

        ' The reply button is moved onto the dialog splitter's second panel and brought to the
        ' front, so it draws above that panel's other controls.
        btnResponder.Parent = spcDialogos.Panel2
        btnResponder.BringToFront()

        ' Each date-picker pair is passed together with its tab's caption.
        parametro.GetBusquedaInicialDesdeHasta(dtpDesdeVenta.Value, dtpHastaVenta.Value, tbpVentas.Text, 4)
        parametro.GetBusquedaInicialDesdeHasta(dtpDesdeRecibo.Value, dtpHastaRecibo.Value, tbpRecibos.Text, 4)
        parametro.GetBusquedaInicialDesdeHasta(dtpDesdeCuenta.Value, dtpHastaCuenta.Value, tbpCuenta.Text, 4)
        parametro.GetBusquedaInicialDesdeHasta(dtpComDesde.Value, dtpComHasta.Value, tbpComunicaciones.Text, 4)
        btnImprimirFactura.Visible = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "Imprimir Facturas Preimpresas", False, "", "Creado dinamicamente, agregar descripcion")

    End Sub

    Private Sub ConfigurarBotones()

        ' Test-document buttons need two things: the customer characteristic for test invoices set
        ' to "SI", and a user role with the matching PERMISOS adicional. Ordinary buttons need
        ' only the role check. A single role is enough, since Exists stops at the first match.
        If Cls.Cliente.get_CaractFacturaPrueba("SI") Then
            If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "FACTURA PRUEBA")) Then
                btnAgregarFacturaPrueba.Visible = True
                btnFacturarPrefacturaPrueba.Visible = True
            Else
                btnAgregarFacturaPrueba.Visible = False
                btnFacturarPrefacturaPrueba.Visible = False
            End If
        Else
            btnAgregarFacturaPrueba.Visible = False
            btnFacturarPrefacturaPrueba.Visible = False
        End If


        If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "FACTURA")) Then
            btnAgregarFactura.Visible = True
            btnFacturarPrefactura.Visible = True
        Else
            btnAgregarFactura.Visible = False
            btnFacturarPrefactura.Visible = False
        End If

        If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "NC")) Then
            btnNotaCredito.Visible = True
        Else
            btnNotaCredito.Visible = False
        End If

        If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "NC CONC")) Then
            btnNotaCreditoConcepto.Visible = True
        Else
            btnNotaCreditoConcepto.Visible = False
        End If

        If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "ND CONC")) Then
            btnNotaDebitoConcepto.Visible = True
        Else
            btnNotaDebitoConcepto.Visible = False
        End If

        If Cls.Cliente.get_CaractFacturaPrueba("SI") Then
            If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "NC CONC PRUEBA")) Then
                btnNotaCreditoConceptoPrueba.Visible = True
            Else
                btnNotaCreditoConceptoPrueba.Visible = False
            End If
        Else
            btnNotaCreditoConceptoPrueba.Visible = False
        End If

        If Cls.Cliente.get_CaractFacturaPrueba("SI") Then
            If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Exists(Function(x) x.Rol.hasAdicional("PERMISOS", "ND CONC PRUEBA")) Then
                btnNotaDebitoConceptoPrueba.Visible = True
            Else
                btnNotaDebitoConceptoPrueba.Visible = False
            End If
        Else
            btnNotaDebitoConceptoPrueba.Visible = False
        End If


        ' Reads ClsFacVta.Factura, which dgvFacturas_SelectionChanged sets when exactly one
        ' invoice row is selected. The control is enabled if that invoice has any payment of type
        ' "CTA CTE".
        tstpModificarCuotas.Enabled = ClsFacVta.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.tipo = "CTA CTE")

        btnFacturaMayorista.Visible = If(ClsPermisos.getPermisoForm(frmFactExistencia), True, False)
    End Sub

    Private Sub tabGestion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabGestion.SelectedIndexChanged

        If tabGestion.SelectedTab IsNot Nothing Then

            ' Each tab reloads its own data only when it is selected, so switching tabs always
            ' shows fresh results.
            Select Case tabGestion.SelectedTab.Name

                Case tbpVentas.Name
                    BuscarVentas()
                ' These cases use string literals rather than designer references, because those
                ' pages come from child forms. They can only match if Load inserted the tab, which
                ' happens only after the permission check and Iniciar.
                Case "tbpRemitos"
                    frmRemitosCliente.RefrescarRemitos()
                Case "tbpOrdenEntrega"
                    frmOEntrega.RefrescarOrdenesEntrega()
                Case tbpRecibos.Name
                    BuscarRecibos()
                Case tbpCuenta.Name
                    ' The account tab reuses the search button's handler, passing on the tab
                    ' control's sender and arguments.
                    btnBuscarCuenta_Click(sender, e)
                Case tbpComunicaciones.Name
                    BuscarComunicaciones()

            End Select

        End If

    End Sub


    Private Sub BuscarVentas()

        ' Invoices are limited to the sales date range. Prefacturas are loaded with or without
        ' annulled ones, depending on the checkbox.
        dgvFacturas.DataSource = Cls.CargarComprasCliente(dtpDesdeVenta.Value, dtpHastaVenta.Value)
        dgvPrefactura.DataSource = Cls.CargarPrefacturas(chkPrefacturaAnuladas.Checked)

        ' The prefactura panel shows only when there are rows, and collapses when the list is
        ' empty.
        If dgvPrefactura.RowCount <> 0 Then
            splitVentaPrefactura.Panel2Collapsed = False
            If chkPrefacturaAnuladas.Checked Then
                pintarPrefacturasAnuladas()
            End If
        Else
            splitVentaPrefactura.Panel2Collapsed = True
        End If

    End Sub

    Private Sub pintarPrefacturasAnuladas()
        For Each row As DataGridViewRow In dgvPrefactura.Rows

            ' Every row in the grid is coloured gray. The selection colour is set too, so a
            ' selected row stays gray.
            row.DefaultCellStyle.BackColor = Color.Gray
            row.DefaultCellStyle.SelectionBackColor = Color.Gray
        Next
    End Sub

    Private Sub btnBuscarCompra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarCompra.Click
        BuscarVentas()
    End Sub


    Private Sub btnBuscarRecibo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarRecibo.Click
        BuscarRecibos()
    End Sub
    Private Sub BuscarRecibos()
        dgvRecibos.DataSource = Cls.CargarRecibosCliente(dtpDesdeRecibo.Value, dtpHastaRecibo.Value)
    End Sub

    ''' <summary>
    ''' Each of the three figures is computed twice, with True and then False as the flag. The label
    ''' shows the first value, then the second in parentheses below it, both in currency rounded to
    ''' two decimals.
    ''' </summary>
    Private Sub RefrescarSaldo()
        Dim saldoDebe As Decimal = Cls.Cliente.Saldo(Date.MaxValue, True, Nothing, Date.MinValue)
        Dim saldoHaber As Decimal = Cls.Cliente.Saldo(Date.MaxValue, False, Nothing, Date.MinValue)

        ' The anticipos helper is tied to this customer. Each sum is taken right after its own
        ' CargarAnticipos call, before the next load runs.
        Dim ClsAnticipos As New ClsAnticipos(ClsVariablesSesion.Instancia) With {.Cliente = Cls.Cliente}


        ClsAnticipos.CargarAnticipos(True, Nothing)
        Dim valorDebeAnticipos As Decimal = ClsAnticipos.lst_FacturaLinea.Sum(Function(x) x.precio)
        ClsAnticipos.CargarAnticipos(False, Nothing)
        Dim valorHaberAnticipos As Decimal = ClsAnticipos.lst_FacturaLinea.Sum(Function(x) x.precio)

        Dim pagosDEbe As Decimal = ClsVentaContable.getSaldosAFavorCliente(ClsVariablesSesion.Instancia, Cls.Cliente, True).Sum(Function(x) x.importe)
        Dim pagosHaber As Decimal = ClsVentaContable.getSaldosAFavorCliente(ClsVariablesSesion.Instancia, Cls.Cliente, False).Sum(Function(x) x.importe)


        lblCtaCteValor.Text = String.Format("{0:c}", Math.Round(saldoDebe, 2)) + vbCrLf + " (" + String.Format("{0:c}", Math.Round(saldoHaber, 2)) + ")"
        lblSeniaValor.Text = String.Format("{0:c}", Math.Round(valorDebeAnticipos, 2)) + vbCrLf + " (" + String.Format("{0:c}", Math.Round(valorHaberAnticipos, 2)) + ")"
        lblCredFavorValor.Text = String.Format("{0:c}", Math.Round(pagosDEbe, 2)) + vbCrLf + " (" + String.Format("{0:c}", Math.Round(pagosHaber, 2)) + ")"

        ' The colour depends on the sum of the two values, not on each one. For example, 150.00
        ' and -150.00 sum to zero, so the label turns green even though both values are nonzero.
        If saldoDebe + saldoHaber <> 0 Then
            ClsEstilo.AplicarPropiedad(lblCtaCteValor, "ForeColor", "SEMAFORO_ROJO")
        Else
            ClsEstilo.AplicarPropiedad(lblCtaCteValor, "ForeColor", "SEMAFORO_VERDE")
        End If
        If valorDebeAnticipos + valorHaberAnticipos <> 0 Then
            ClsEstilo.AplicarPropiedad(lblSeniaValor, "ForeColor", "SEMAFORO_ROJO")
        Else
            ClsEstilo.AplicarPropiedad(lblSeniaValor, "ForeColor", "SEMAFORO_VERDE")
        End If
        If pagosDEbe + pagosHaber <> 0 Then
            ClsEstilo.AplicarPropiedad(lblCredFavorValor, "ForeColor", "SEMAFORO_ROJO")
        Else
            ClsEstilo.AplicarPropiedad(lblCredFavorValor, "ForeColor", "SEMAFORO_VERDE")
        End If

        'mostrar el label comprobante de plataforma si existen contratos activos
        Dim vLst As List(Of contrato) = contrato.FillListByActivos(Cls.getConn, Nothing, Cls.Cliente.entidad_id, 0, Date.MinValue, Date.MinValue)
        lblComproPlataforma.Visible = vLst.Any()

    End Sub


    Private Sub btnAgregarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregarFactura.Click

        Dim f As Form = ClsPermisos.loadForm(New FrmFacturaCliente(Cls.Cliente, True, Nothing), True)
        ' ShowDialog cannot show an MDI child form, so the parent is cleared before the form is
        ' shown modally.
        f.MdiParent = Nothing
        If f.ShowDialog = DialogResult.OK Then
            BuscarVentas()
            RefrescarSaldo()
            ' The handler is called directly after the grid's DataSource is replaced, so the
            ' invoice lines and ClsFacVta.Factura match the current selection.
            dgvFacturas_SelectionChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnFacturaPrueba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregarFacturaPrueba.Click
        ' Same flow as btnAgregarFactura_Click, but passes False as the second constructor
        ' argument.
        Dim f As Form = ClsPermisos.loadForm(New FrmFacturaCliente(Cls.Cliente, False, Nothing), True)
        f.MdiParent = Nothing
        If f.ShowDialog = DialogResult.OK Then
            BuscarVentas()
            RefrescarSaldo()
            dgvFacturas_SelectionChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnAgregarPrefactura_Click(sender As Object, e As EventArgs) Handles btnAgregarPrefactura.Click
        Dim f As Form = ClsPermisos.loadForm(New FrmPrefacturaCliente(Cls.Cliente), True)
        f.MdiParent = Nothing
        If f.ShowDialog = DialogResult.OK Then
            BuscarVentas()
            RefrescarSaldo()
            dgvFacturas_SelectionChanged(Nothing, Nothing)
        End If
    End Sub


    Private Sub dgvFacturas_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvFacturas.SelectionChanged

        ' Only a single selected row loads lines. No selection or several selected rows clear
        ' ClsFacVta.Factura and empty the lines grid.
        If dgvFacturas.SelectedRows.Count = 1 Then

            ' The invoice is taken from CurrentRow, not from SelectedRows, so the lines follow the
            ' row that has focus.
            ClsFacVta.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
            ClsFacVta.ActualizarGrilla(dgvFacturaLineas, True)
            gbxLineasCompras.Text = "Items de la Factura Nro: " & CType(dgvFacturas.CurrentRow.DataBoundItem, factura).nro_factura
        Else

            ClsFacVta.Factura = Nothing
            gbxLineasCompras.Text = "Items de la Factura Nro: "
            dgvFacturaLineas.DataSource = Nothing

        End If
    End Sub

End Class
