' Turns the inherited customer invoice form into a prefactura editor. Each constructor fills
' Cls.Prefactura in one of three ways: new for a customer, an existing one for editing, or copied
' from a presupuesto. Each then calls CargarPrefacturaEnFactura so the inherited invoice screen
' shows that data. On load the form locks the invoice type to "X", the number and the date. Saving
' checks the grid and requires a zero payment difference. It then copies the screen fields back
' into the prefactura and persists it in one transaction, which can also create a communication
' and is rolled back if any step throws.
Imports modEntities
Imports VB = Microsoft.VisualBasic
Imports System.Globalization
Imports modFunciones.FuncUtiles

Public Class FrmPrefacturaCliente
    Inherits FrmFacturaCliente

    Public Sub New(ByVal Cliente As cliente)
        'Para cliente, no lleva medios de pago, solo los datos que conforman el Cliente

        InitializeComponent()
        Me.Name = "FrmPrefacturaCliente"

        ' EstadoFila "N" marks the prefactura as new to be inserted, while the editing constructor
        ' sets "U" instead.
        With Cls.Prefactura
            .EstadoFila = "N"c
            .tipo_factura = "VENTA"
            .Cliente = Cliente
            .Entidad = Cliente.Entidad
            .entidad_id = Cliente.id
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        End With
        ' Must run after the prefactura fields are set, because the invoice view is built from
        ' them.
        Cls.CargarPrefacturaEnFactura()
    End Sub

    Public Sub New(ByVal Prefactura As prefactura, ByVal VariableSesion As ClsVariablesSesion)
        InitializeComponent()
        Me.Name = "FrmPrefacturaCliente"

        Cls.Prefactura = Prefactura
        ' Marking the row "U" also makes the Load handler show the stored number instead of asking
        ' for the next one.
        Cls.Prefactura.EstadoFila = "U"c
        If String.IsNullOrWhiteSpace(Cls.Prefactura.tipo_factura) Then
            Cls.Prefactura.tipo_factura = "VENTA"
        End If
        Cls.CargarPrefacturaEnFactura()
        ' The original deposit column is made visible only when an existing prefactura is being
        ' edited.
        dgvLineas.Columns(colDepositoOriginal.Index).Visible = True

    End Sub

    Public Sub New(ByVal Prespuesto As presupuesto, actualizarPrecios As Boolean, ByVal VariableSesion As ClsVariablesSesion)
        'Para rellenar las tablas de la Factura con productos traidos de un presupuesto
        InitializeComponent()
        Me.Name = "FrmPrefacturaCliente"

        With Prespuesto
            Cls.Prefactura.entidad_id = .entidad_id
            Cls.Prefactura.sucursal_id = .sucursal_id
            Cls.Prefactura.usuario_id = .usuario_id
            Cls.Prefactura.observaciones = .observaciones

            Cls.Prefactura.EstadoFila = "N"c
            Cls.Prefactura.tipo_factura = "VENTA"
        End With
        '------------------------------GENERAR PREFACTURA DIRECTA DESDE PRESUPUESTO  ------------------------------
        For Each ItemPresupuesto_L As presupuesto_linea In Prespuesto.lstPresupuestoLinea.FindAll(Function(x As presupuesto_linea) x.producto_id > 0)
            Dim IL As prefactura_linea = New prefactura_linea
            With IL
                .EstadoFila = "N"c
                .cantidad = ItemPresupuesto_L.cantidad
                .cod_bar = ItemPresupuesto_L.v_Codigo
                .descripcion = ItemPresupuesto_L.descripcion
                .producto_id = ItemPresupuesto_L.producto_id
                .Producto = ItemPresupuesto_L.Producto
                ' An IVA of zero from the product falls back to 21, and otherwise the product
                ' value is used; ObtenerIVA is called a second time for that value.
                If ItemPresupuesto_L.Producto.ObtenerIVA(ItemPresupuesto_L.Producto.lstProductoCalculo, True, 0, DateTime.MinValue, 0, 0) = 0 Then
                    .iva = New Decimal(21)
                Else
                    .iva = ItemPresupuesto_L.Producto.ObtenerIVA(ItemPresupuesto_L.Producto.lstProductoCalculo, True, 0, DateTime.MinValue, 0, 0)
                End If
                ' With actualizarPrecios the current customer sale price replaces the price stored
                ' in the presupuesto.
                If actualizarPrecios Then
                    .precio = .Producto.ObtenerPrecioVtaCliente(.Producto.lstProductoCalculo, Prespuesto.Cliente)
                Else
                    .precio = ItemPresupuesto_L.precio
                End If
                ' Converts the percentage discount into an amount, for example descuento 10,
                ' cantidad 2 and precio 50 give a bonificacion of 10.
                .bonificacion = ItemPresupuesto_L.descuento * ItemPresupuesto_L.cantidad * .precio / 100
                Dim NL As preorden_entrega_linea = New preorden_entrega_linea
                NL.cantidad = ItemPresupuesto_L.cantidad
                NL.cod_bar = ItemPresupuesto_L.v_Codigo
                ' The deposit id comes from the "Deposito por Defecto" parameter of the session
                ' branch, defaulting to the first branch deposit.
                NL.deposito_id = CInt(parametro.GetValor("Deposito por Defecto", ClsEnumerados.Instancia.lst_DepositoSucursal.First.id.ToString, "Deposito predeterminado de la sucursal", ClsVariablesSesion.Instancia.Sucursal.id))
                ' First throws if the parameter names a deposit not in the branch list.
                NL.Deposito = ClsEnumerados.Instancia.lst_DepositoSucursal.Where(Function(d) d.id = NL.deposito_id).First
                NL.descripcion = ItemPresupuesto_L.descripcion
                NL.producto_id = ItemPresupuesto_L.producto_id
                NL.Producto = ItemPresupuesto_L.Producto
                NL.tipo_entrega = "RETIRA DE DEPOSITO"
                .lst_PreOrdenEntregaLinea.Add(NL)
                Cls.Prefactura.lst_PrefacturaLinea.Add(IL)
            End With
        Next
        Cls.CargarPrefacturaEnFactura()
    End Sub

    ''' <summary>
    ''' Runs after a constructor has filled Cls.Prefactura, so Entidad and the number fields are
    ''' already available.
    ''' </summary>
    Private Sub FrmPrefacturaCliente_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        cbxTipo.DataSource = New String() {"X"}
        Cls.Factura.tipo = "X"
        cbxTipo.Text = "X"
        cbxTipo.Enabled = False
        btnBuscarServicio.Enabled = False

        Me.Text = "Prefactura de Cliente: " & Cls.Prefactura.Entidad.AyN
        lblTitulo.Text = "Prefactura"
        txtObservacion.Text = Cls.Prefactura.observaciones
        If Cls.Prefactura.id > 0 And Cls.Prefactura.EstadoFila = "U" Then
            ' Expects the stored number to be the branch prefix, a dash and 8 digits, so with a
            ' 4-character prefix "0001-00000042" shows "00000042".
            txtNroFact.Text = Cls.Prefactura.nro_prefactura.Substring(5, 8)
        Else
            ' A new prefactura shows the next number from ReturnLastNro, left-padded with zeros to
            ' 8 digits.
            txtNroFact.Text = CerosAIzq(Cls.Prefactura.ReturnLastNro, 8, "0", True)
        End If
        txtLegajo.Visible = False
        btnModificarCliente.Visible = False
        txtNroFact.Enabled = False
        dtpFecha.Enabled = False

        cbxVendedor.Select()
        cbxVendedor.Focus()

        chkRetiroPosterior.Visible = False

    End Sub


    ''' <summary>
    ''' Returns False when any of the customer's categories contains the wholesale category id, and
    ''' True otherwise, including when the customer has no categories.
    ''' </summary>
    Private Function generarComunicacion() As Boolean
        Dim resultado As Boolean = True 'Por defecto hay que generar comunicacion

        Dim id_cliente_cat_mayorista As Integer = 0

        'MIRAR SI ES CLIENTE MAYORISTA PARA NO GENERAR COMUNICACION
        Try
            ' If the parameter is not an integer, a message is shown and the id stays 0 for the
            ' category check.
            id_cliente_cat_mayorista = CInt(parametro.GetValor("ID CATEGORIA MAYORISTA", "8", "Id de la categoria que corresponde a los mayoristas", 0, CType(2, ClsEnumerados.Acceso), ""))

        Catch ex As Exception
            MessageBox.Show("El parámetro: ID CATEGORIA MAYORISTA no es un valor entero.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        For Each clucat In Cls.Prefactura.Cliente.lst_ClienteClienteCat
            If clucat.Cliente_categoria.ContieneId(id_cliente_cat_mayorista, True) Then
                resultado = False
                Exit For
            End If
        Next

        Return resultado
    End Function

    Private Function FacturaSinStock() As Boolean
        ' True when any line has a product but no stock record and no service.
        If Cls.Factura.lst_FacturaLinea.Find(Function(x As factura_linea) x.producto_id > 0 And x.producto_stk_id = 0 And x.servicio_id = 0) IsNot Nothing Then
            Return True
        Else
            Return False
        End If

    End Function

    'VARIABLE PARA CONTROLAR SI AL IMPRIMIR AHORA ESTE TRABAJANDO CON UNA FACTURA YA EMITIDA POR AFIP O
    'SI TODAVIA TIENE LA OPCION DE EMITIRLA
    Private Flag As Boolean

    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim vFormaPago As String

        ' The confirmation message uses only the first payment's form of payment.
        If Cls.Factura.lst_Pago.Count = 0 Then
            vFormaPago = "SIN ESPECIFICAR"
        Else
            vFormaPago = Cls.Factura.lst_Pago.First.vFormaPago
        End If

        ' Nothing is saved unless all child controls validate and the grid has at least one line.
        If Me.ValidateChildren = True And Me.dgvLineas.RowCount > 0 Then
            If MessageBox.Show("Esta seguro que desea dar de alta la venta con los siguientes datos?" & vbNewLine & "Cliente: " & Cls.Prefactura.Cliente.ApeyNom & vbNewLine & "Vendedor: " & CType(Me.cbxVendedor.SelectedItem, usuario_sucursal).Usuario.ApeyNom & vbNewLine & "Forma de Pago: " & vFormaPago, "Confirmar Venta", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                Dim Dif As Decimal = CalcularDiferencia()
                ' Saving is blocked until payments exactly cover the total, and any other
                ' difference is reported below.
                If Dif = 0 Then
                    With Cls.Prefactura
                        .fecha = dtpFecha.Value
                        .nro_prefactura = lblSuc.Text & "-" & CerosAIzq(txtNroFact.Text, 8, 0, True)
                        .ticket_proforma = txtLegajo.Text
                        .fecha = dtpFecha.Value
                        .Usuario = CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario 'OBTENER EL VENDEDOR DEL COMBO
                        .usuario_id = CType(cbxVendedor.SelectedItem, usuario_sucursal).usuario_id
                        .observaciones = txtObservacion.Text
                        .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id

                        ' The final usuario_id comes from this check, overriding the value set
                        ' from the combo a few lines earlier.
                        If TypeOf (cbxVendedor.SelectedItem) Is modEntities.usuario Then
                            .usuario_id = CType(cbxVendedor.SelectedItem, usuario).entidad_id
                        Else
                            .usuario_id = cbxVendedor.SelectedValue
                        End If

                    End With

                    ' The transaction opened here is used for the persistence and the
                    ' communication, and is closed by Commit or Rollback below.
                    Cls.IniciarTrn()

                    Try

                        Cls.PersistirPrefactura(False)
                        ' Products whose stock could not be loaded are turned into an exception so
                        ' the whole transaction is rolled back.
                        If Cls.lst_ProductosStkQueNoSeCargaron.Count > 0 Then
                            Throw New Exception(Cls.MensajeProductosNoEnStock)
                        End If

                        If generarComunicacion() Then
                            Cls.crearComunicionPreFactura()
                        End If


                        Cls.gettrn.Commit()
                        ' DialogResult is set to OK before closing so the calling form can tell
                        ' that a prefactura was saved.
                        Me.DialogResult = DialogResult.OK
                        MessageBox.Show("La prefactura se ha guardado con éxito.", "Éxito Prefactura", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Me.Close()

                    Catch ex As Exception
                        Cls.gettrn.Rollback()

                        MessageBox.Show("Ocurrió un error al intentar guardar la prefactura." & vbNewLine & ex.Message, "Error Prefactura", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Else
                    ' The difference is shown as Argentine currency regardless of the machine
                    ' culture.
                    MessageBox.Show("Existe una diferencia de " & Dif.ToString("C2", New System.Globalization.CultureInfo("es-AR")) & vbNewLine & "Debe ser cero para poder guardar la operación. Verificar los Pagos.", "Atención", MessageBoxButtons.OK)
                End If
            End If
        End If
    End Sub
End Class
