' Prepares the customer invoice and credit-note screen and keeps its lines in step with the
' invoice held in Cls.Factura. On load it styles the form, limits the selectable date, and fills
' the invoice-type, seller and payment-method lists from the session, the client's categories and
' the invoice. It then ensures a default payment exists, binds the payment grid and applies
' interests. Adding a service writes a new line into Cls.Factura and calls ActualizarLineas, which
' reapplies interests, redraws the lines grid, recomputes totals and resets the form state.
Imports Telerik.WinControls.UI
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modTesoreria
Imports modVentas
Imports modCompras
Imports modFiscal

Imports modEntities

Imports MySql.Data.MySqlClient
Imports System.Data.DataTable
Imports modEntidad

Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region


#Region "Private Methods"
    ''' <summary>
    ''' Returns True only when the user answers Yes. It collects the lines flagged
    ''' vTieneEntregaPosterior that have a delivery-order line whose active withdrawal list exists
    ''' but is empty. The question is asked only if one of those lines has a delivery order that is
    ''' not annulled. The default button is No, so pressing Enter keeps the result False.
    ''' </summary>
    Private Function PreguntarLineasConEntrega(lineas As List(Of factura_linea)) As Boolean
        PreguntarLineasConEntrega = False

        Dim lineasConLineasPosterior As List(Of factura_linea) = New List(Of factura_linea)
        For Each l In lineas
            If l.vTieneEntregaPosterior Then
                ' A delivery-order line whose active list is Nothing does not qualify the line.
                If l.lst_OrdenEntregaLinea.Exists(Function(x) x.lstOrdenEntregaRetiroLineaActivas IsNot Nothing AndAlso x.lstOrdenEntregaRetiroLineaActivas.Count = 0) Then lineasConLineasPosterior.Add(l)
            End If
        Next
        If lineasConLineasPosterior.Exists(Function(x) x.lst_OrdenEntregaLinea.Exists(Function(y) Not y.Orden_entrega.vEstaAnulada)) Then
            If MessageBox.Show("Hay líneas que tienen una Orden de Entrega pendiente. ¿Desea incluirlas en la Nota de Crédito para devolverlas?" & vbNewLine & "Las líneas de la Orden de Entrega serán anuladas.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                PreguntarLineasConEntrega = True
            End If
        End If
    End Function
#End Region

#Region "Funciones-Subs"
    ''' <summary>
    ''' Runs the refresh steps in a fixed order: interests first, then the grid, the optional
    ''' grouping view, the totals, and LimpiarFactura(False). The grid and totals are therefore
    ''' computed on lines that already carry the reapplied interests.
    ''' </summary>
    Private Sub ActualizarLineas(mostrarVerAgrupacion As Boolean)

        Cls.AplicarInteresesCtaCte()
        Cls.AplicarInteresesTarjeta()

        Cls.ActualizarGrilla(dgvLineas, True)
        If mostrarVerAgrupacion Then
            ' Reuses the button's click handler with no sender or event arguments.
            btnVerAgrupacion_Click(Nothing, Nothing)
        End If

        CalcularTotalFactura()
        LimpiarFactura(False)

    End Sub
#End Region


#Region "Inicio"

    Private Sub FrmFactura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        foto.Visible = False
        btnBuscarStockActual.Image = My.Resources.Resources.buscar

        ' Hides this column when any client category, or any parent of one, has vEsMayoristaAdic
        ' set.
        colProdStkIds.Visible = Not Cls.Factura.Entidad.Cliente.lst_ClienteClienteCat.Exists(Function(x) x.Cliente_categoria.vEsMayoristaAdic OrElse x.Cliente_categoria.vLstPadres.Exists(Function(y) y.vEsMayoristaAdic))

        ' For type "X" the wholesale check reads the client from Cls.Prefactura instead of
        ' Cls.Factura.
        If Not Cls.Factura.tipo.Equals("X") Then
            ClienteMayorista = Cls.Factura.Entidad.Cliente.lst_ClienteClienteCat.Exists(Function(x) x.Cliente_categoria.vEsMayoristaAdic OrElse x.Cliente_categoria.vLstPadres.Exists(Function(y) y.vEsMayoristaAdic))
        Else
            ClienteMayorista = Cls.Prefactura.Entidad.Cliente.lst_ClienteClienteCat.Exists(Function(x) x.Cliente_categoria.vEsMayoristaAdic OrElse x.Cliente_categoria.vLstPadres.Exists(Function(y) y.vEsMayoristaAdic))
        End If

        ucBuscador.Grilla = dgvLineas

        ' The parameter arrives as text, and an empty value falls back to one month. DateSerial
        ' rolls a month underflow into the prior year. For example, in January with a limit of 1,
        ' month 0 becomes the first of December of the previous year.
        Dim mesesLimite As String = parametro.GetValor("MESES LIMITE PARA COMPROBANTE", False)
        If mesesLimite = "" Then
            mesesLimite = 1
        End If

        dtpFecha.MinDate = DateSerial(ClsMain.FechaHoy.Year, ClsMain.FechaHoy.Month - mesesLimite, 1)
        dtpFecha.MaxDate = ClsMain.FechaHoy
        Me.Text = "Factura de Cliente: " & Cls.Factura.Cliente.AyN & " " & Cls.Factura.Cliente.vCategorias

        If Cls.Factura.tipo_factura = "NOTA DE CREDITO" And Cls.Factura.lst_FacturaLinea.Count = 0 Then
            MessageBox.Show("Ya se han devuelto todos los productos de la factura.")
            Me.Close()
        End If
        lblTitulo.Text = "Factura"
        dgvPago.AutoGenerateColumns = False
        dgvLineas.AutoGenerateColumns = False


        PrincipalPanel.Enabled = True
        btnGuardar.Enabled = False

        LimpiarFactura(True)

        cbxTipo.DataSource = factura.getTipoDeFactura(ClsVariablesSesion.Instancia.Sucursal.Empresa.condicion_iva, Cls.Factura.Cliente.iva, False, False, True, True).ToList()

        ' Reconciled invoices take the reconciled point of sale of the current branch whose
        ' TIPO_FACTURA adicional is "FC", and they show the IVA column.
        If Cls.Factura.conciliado = True Then

            'buscar el punto de venta
            Dim lstPtoVta As List(Of pto_vta) = ClsEnumerados.Instancia.lstPtoVta

            Dim pvta As pto_vta

            pvta = lstPtoVta.Find(Function(x) x.conciliado = True And x.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id And x.hasAdicional("TIPO_FACTURA", "FC"))

            ' When no such point of sale exists, a fresh pto_vta supplies the number and id, so
            ' the rest of the block never handles Nothing.
            If pvta Is Nothing Then
                pvta = New pto_vta
            End If

            lblSuc.Text = FuncUtiles.CerosAIzq(pvta.nro, 4, "0", True)
            Cls.Factura.pto_vta_id = pvta.id

            IVA.Visible = True

            ' Both branches preselect type "C"; only the IVA column visibility differs between
            ' them.
            cbxTipo.Text = "C"

        Else
            IVA.Visible = False
            cbxTipo.Text = "C"
        End If

        With cbxVendedor
            .DisplayMember = "v_ApeyNom"
            .ValueMember = "usuario_id"

            Dim lstIdUsuarioSuc As List(Of Integer)

            lstIdUsuarioSuc = ClsVariablesSesion.Instancia.Sucursal.lst_UsuarioSucursal.Select(Function(x) x.usuario_id).ToList

            Dim lstDepEntIds As List(Of Integer) = lstIdUsuarioSuc

            ' Loads deposits and entities for all branch users in one call each, then assigns them
            ' to each user in memory.
            Dim lstDepEntidad As List(Of deposito_entidad) = deposito_entidad.FillListByEntidadIds(lstDepEntIds, ClsVariablesSesion.Instancia.getConn)

            Dim lstEntidad As List(Of entidad) = entidad.FillListByEntidadIds(lstIdUsuarioSuc, ClsVariablesSesion.Instancia.getConn)

            For Each us As usuario_sucursal In ClsVariablesSesion.Instancia.Sucursal.lst_UsuarioSucursal
                us.Usuario.lstDepositoEntidad = lstDepEntidad.FindAll(Function(de) de.entidad_id = us.usuario_id)
                us.Usuario.Entidad = lstEntidad.Find(Function(ent) ent.id = us.Usuario.id)
                us.Usuario.Entidad.lstDepositoEntidad = us.Usuario.lstDepositoEntidad
            Next

            Dim listaUsuSuc As List(Of usuario_sucursal) = New List(Of usuario_sucursal)


            ' A user is listed only if three things hold: a role carries the VENDEDOR permission,
            ' the user has at least one deposit, and a role's filtrar_categoria_cliente matches
            ' the client's category ids. The list is sorted by name.
            listaUsuSuc = ClsVariablesSesion.Instancia.Sucursal.lst_UsuarioSucursal.Where(Function(us) (us.Usuario.lst_UsuarioRol.Find(Function(ur) ur.Rol.hasAdicional("PERMISOS", "VENDEDOR")) IsNot Nothing) And us.Usuario.lstDepositoEntidad.Count > 0 And (us.Usuario.lst_UsuarioRol.Find(Function(ur) ur.Rol.hasAdicional("filtrar_categoria_cliente", Cls.Factura.Cliente.vCategoriasID)) IsNot Nothing)).OrderBy(Function(us) us.v_ApeyNom).ToList()


            .DataSource = listaUsuSuc

            ' The invoice's own seller wins. Otherwise the client's assigned seller is used when
            ' it survived the filter, and any nonzero id counts as True here. If that seller was
            ' filtered out, the error provider flags the combo instead.
            If Cls.Factura.usuario_id > 0 Then
                .SelectedValue = Cls.Factura.usuario_id
            ElseIf Cls.Factura.Cliente.usuario_id Then
                If listaUsuSuc.Exists(Function(u) u.usuario_id = Cls.Factura.Cliente.usuario_id) Then
                    .SelectedValue = Cls.Factura.Cliente.usuario_id
                Else
                    erpError.SetError(cbxVendedor, "El cliente tiene un vendedor asignado pero este no tiene permiso sobre la categoría del cliente")
                End If
            End If
        End With


        With cbxFormaPago
            .DisplayMember = "nombre"
            .ValueMember = "id"

            Dim lstFormasPago As List(Of forma_pago) = New List(Of forma_pago)

            ' The source is chosen in order: the prefactura client's category methods, then the
            ' invoice client's, then every client-applicable, non-card FACTURA method. Whichever
            ' list is chosen is then narrowed to the current branch and sorted by orden.
            If Cls.Prefactura.Cliente.lst_ClienteClienteCat.Count <> 0 AndAlso Cls.Prefactura.Cliente.vLstFormasPagoCategoria(True).Count > 0 Then
                lstFormasPago = Cls.Prefactura.Cliente.vLstFormasPagoCategoria(True)
            ElseIf Cls.Factura.Cliente.lst_ClienteClienteCat.Count <> 0 AndAlso Cls.Factura.Cliente.vLstFormasPagoCategoria(True).Count > 0 Then
                lstFormasPago = Cls.Factura.Cliente.vLstFormasPagoCategoria(True)
            Else
                lstFormasPago = ClsEnumerados.Instancia.Formas_Pago.Where(Function(f) f.aplicable.ToLower.Contains("cliente") And f.tipo <> "TARJETA" And f.hasAdicional("comprobante", "FACTURA")).OrderBy(Function(f) f.orden).ToList
            End If

            lstFormasPago = lstFormasPago.Where(Function(f) f.lst_forma_pago_sucursal.Exists(Function(x) x.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id)).OrderBy(Function(f) f.orden).ToList

            ' A "VENTA" invoice filters by "FACTURA"; any other type, such as a credit note,
            ' filters by its own tipo_factura.
            Dim comprobante
            If Cls.Factura.tipo_factura = "VENTA" Then
                comprobante = "FACTURA"
            Else
                comprobante = Cls.Factura.tipo_factura
            End If

            If comprobante.Trim.Length > 0 Then
                lstFormasPago = lstFormasPago.FindAll(Function(f) f.hasAdicional("comprobante", comprobante))
            End If

            .DataSource = lstFormasPago

        End With

        txtObservacion.Text = Cls.Factura.observacion


        If Cls.Factura.Cliente.id > 0 Then
            ' A blocked client on a sale sets cerrarPantalla and leaves Load early, so no payment
            ' is created or bound.
            If Cls.Factura.tipo_factura = "VENTA" AndAlso ClsCliente.EstaBloqueado(Cls.Factura.Cliente) Then
                cerrarPantalla = True
                Exit Sub
            End If
        End If

        MostrarDatosCliente()

        ' When a prefactura is present, its user overrides the seller chosen above.
        If Cls.Factura.Prefactura.id > 0 Or Cls.Factura.Prefactura.lst_PrefacturaLinea.Count > 0 Then
            cbxVendedor.SelectedValue = Cls.Factura.Prefactura.Usuario.id
            If Cls.Factura.Prefactura.ticket_proforma.Length > 0 Then
                txtLegajo.Text = Cls.Factura.ticket_proforma
            End If
            If Cls.lst_ProductosStkQueNoSeCargaron.Count <> 0 Then
                MessageBox.Show(Cls.MensajeProductosNoEnStock(), "Productos Sin Stock", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            CalcularTotalPago()
            CalcularTotalFactura()
        End If

        Dim formaPagoId As Integer = 0
        If Cls.Factura.lst_FacturaLinea.Count > 0 Then
            ' For a credit note, lines and promotions are locked. Payments are rebuilt only when
            ' no prefactura is linked. The payment combo shows the first payment's method, or 0
            ' when there are no payments.
            If Cls.Factura.tipo_factura = "NOTA DE CREDITO" Then
                cbxTipo.DataSource = factura.getTipoDeFactura(ClsVariablesSesion.Instancia.Sucursal.Empresa.condicion_iva, Cls.Factura.Cliente.iva, False, False, True, True).ToList()
                lblTitulo.Text = "Nota de Credito"
                gbxLineas.Enabled = False
                btnPromoProducto.Enabled = False
                btnPromociones.Enabled = False
                cbxVendedor.SelectedValue = Cls.Factura.usuario_id
                If Cls.Factura.prefactura_id = 0 Then
                    Cls.ActualizarPagosCredito(True, True)
                End If
                If Cls.Factura.lst_Pago.Any Then
                    formaPagoId = Cls.Factura.lst_Pago.First.Forma_pago.id
                End If
                cbxFormaPago.SelectedValue = formaPagoId
            ElseIf Cls.Factura.lst_Pago.Count = 0 Then
                ' A sale with lines but no payments gets a default current-account payment, as
                ' does an invoice with no lines.
                Cls.CrearPagoCuentaCorriente()
            End If
            Cls.ActualizarGrilla(dgvLineas, True)
            CalcularTotalFactura()
        ElseIf Cls.Factura.lst_Pago.Count = 0 Then
            Cls.CrearPagoCuentaCorriente()
        End If

        ' Binding happens after the payments are created, so the grid starts with them.
        bgsPagos.DataSource = Cls.Factura.lst_Pago
        dgvPago.DataSource = bgsPagos

        ' The retiro posterior option appears only for sales and only when the parameter equals 1.
        ' Otherwise it is also unchecked, so a hidden check cannot carry over.
        If 1 = parametro.GetValor("USA RETIRO POSTERIOR", 0, "Para habilitar la opción de Retiro Posterior en una FC") AndAlso Cls.Factura.tipo_factura = "VENTA" Then
            chkRetiroPosterior.Visible = True
        Else
            chkRetiroPosterior.Visible = False
            chkRetiroPosterior.Checked = False
        End If

        bgsPagos.ResetBindings(False)
        ' Shows the symbol of the first currency in the session list.
        lblImporte.Text = ClsEnumerados.Instancia.lst_Moneda.First.simbolo

        ' Interests are applied last, once both lines and payments are in place.
        Cls.AplicarInteresesCtaCte()
        Cls.AplicarInteresesTarjeta()
    End Sub

    Private Sub btnBuscarServicio_Click(sender As Object, e As EventArgs) Handles btnBuscarServicio.Click
        ' The service picker is shown modally, and MdiParent is cleared first because WinForms
        ' cannot show an MDI child as a modal dialog. The chosen service comes back in the form's
        ' Tag.
        Dim frm As Form = ClsPermisos.loadForm(New FrmServicios(ClsVariablesSesion.Instancia, "", Cls.Factura.conciliado, "", ""), False)
        frm.MdiParent = Nothing
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then


            Cls.FacturaLinea = Nothing

            With Cls.FacturaLinea
                .Factura = Cls.Factura
                .EstadoFila = "N"
                .Servicio = frm.Tag
                .servicio_id = .Servicio.id
                .descripcion = .Servicio.descripcion
                .precio = .Servicio.importe
                .moneda_id = 1
                .cantidad = 1

                Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)

                ' IVA is copied from the service only for reconciled invoices.
                If Cls.Factura.conciliado Then
                    .iva = .Servicio.iva
                End If
            End With
            ' Passes False so the grouping view is not opened after adding a service.
            ActualizarLineas(False)
        End If
    End Sub

    Private Sub txtServicio_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Pressing Enter in the service box opens the same picker as the search button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnBuscarServicio_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first open form whose Name matches exactly, or Nothing when none does. Two forms
    ''' of the same type with different names do not match each other.
    ''' </summary>
    Private Function CheckForm(ByVal nombreForm As String) As Form
        For Each frm As Form In Application.OpenForms
            If frm.Name = nombreForm Then Return frm
        Next
        Return Nothing

    End Function

#End Region


End Class
