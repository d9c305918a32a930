Partial Class FrmGestionSucursal
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmsRemitos As ContextMenuStrip
    Friend WithEvents btnGenerarRemitoInterno As ToolStripMenuItem
    Friend WithEvents cmsOrdenEntrega As ContextMenuStrip
    Friend WithEvents btnEntregarRemito As ToolStripMenuItem
    Friend WithEvents btnModificarHoja As ToolStripMenuItem
    Friend WithEvents cmsHojaRuta As ContextMenuStrip
    Friend WithEvents btnLiquidarHoja As ToolStripMenuItem
    Friend WithEvents btnDespachar As ToolStripMenuItem
    Friend WithEvents btnHojaCarga As ToolStripMenuItem
    Friend WithEvents btnEntregarCompleta As ToolStripMenuItem
    Friend WithEvents btnImprimirOrden As ToolStripMenuItem
    Friend WithEvents btnRemitoEntregado As ToolStripMenuItem
    Friend WithEvents btnRemReimprimir As ToolStripMenuItem
    Friend WithEvents btnModificarOrden As ToolStripMenuItem
    Friend WithEvents btnAnularRemito As ToolStripMenuItem
    Friend WithEvents btnEliminarRemito As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents btnExportarOE As ToolStripMenuItem
    Friend WithEvents btnImprimirRemitos As ToolStripMenuItem
    Friend WithEvents btnHojaDeComprobantes As ToolStripMenuItem
    Friend WithEvents btnDeshacerCambios As ToolStripMenuItem
    Friend WithEvents btnImprimirLiquidacion As ToolStripMenuItem
    Friend WithEvents btnEliminarHojaDeRuta As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents cmsPedidos As ContextMenuStrip
    Friend WithEvents btnCambiarEstado As ToolStripMenuItem
    Friend WithEvents btnPedidoARemio As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents btnSIUT As ToolStripMenuItem
    Friend WithEvents btnGenerarPtodInteres As ToolStripMenuItem
    Friend WithEvents btnGenerarHojasRuta As ToolStripMenuItem
    Friend WithEvents cmsReposiciones As ContextMenuStrip
    Friend WithEvents btnReimprimirRepo As ToolStripMenuItem
    Friend WithEvents btnAnularRepo As ToolStripMenuItem
    Friend WithEvents cmdRepoLineas As ContextMenuStrip
    Friend WithEvents btnExportar As ToolStripMenuItem
    Friend WithEvents cmsRemitoLinea As ContextMenuStrip
    Friend WithEvents btnExportarRemitoLn As ToolStripMenuItem
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents btnRepoLinVerAgrupacion As ToolStripMenuItem
    Friend WithEvents ObservacionesCargarModficarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObservacionesCargarModificarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents btnReposicionImprimirEtiquetasIDs As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>A text column bound to that property.</summary>
    Private Shared Function Col(Of T As DataGridViewColumn)(columna As T, titulo As String, propiedad As String, Optional ancho As Integer = 100) As T
        columna.HeaderText = titulo
        columna.DataPropertyName = propiedad
        columna.Width = ancho
        columna.ReadOnly = True
        Return columna
    End Function

    ''' <summary>A read-only grid docked in its container, one row selected at a time.</summary>
    Private Shared Sub Grilla(dgv As DataGridView, menu As ContextMenuStrip, ParamArray columnas() As DataGridViewColumn)
        dgv.Dock = DockStyle.Fill
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.ReadOnly = True
        dgv.RowHeadersVisible = False
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.ContextMenuStrip = menu
        dgv.Columns.AddRange(columnas)
    End Sub

    ''' <summary>Puts the controls in the panel from left to right, 6 pixels apart, at the top.</summary>
    Private Shared Sub Fila(panel As Control, ParamArray controles() As Control)
        Dim x = 6
        For Each c In controles
            c.Location = New Point(x, If(TypeOf c Is Label OrElse TypeOf c Is CheckBox, 9, 5))
            If TypeOf c Is LinkLabel Then c.Width = 95 Else If TypeOf c Is Label Then CType(c, Label).AutoSize = True
            If TypeOf c Is DateTimePicker Then CType(c, DateTimePicker).Format = DateTimePickerFormat.Short : c.Width = 110
            If TypeOf c Is ComboBox Then CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList : c.Width = 200
            panel.Controls.Add(c)
            x += If(TypeOf c Is Label AndAlso Not TypeOf c Is LinkLabel, TextRenderer.MeasureText(c.Text, c.Font).Width + 2, c.Width) + 6
        Next
    End Sub

    'Required by the Windows Form Designer; the hoja-de-ruta page is made but nothing adds it.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStripContainer1 = New ToolStripContainer()
        Me.tsAcciones = New ToolStrip()
        Me.tsMenu = New ToolStripDropDownButton()
        Me.btnConfigurarImpresora = New ToolStripMenuItem()
        Me.tabGestion = New TabControl()
        Me.tabReposicion = New TabPage()
        Me.tabVentas = New TabPage()
        Me.tabRemitos = New TabPage()
        Me.tabHojaRuta = New TabPage()
        ' context menus
        Me.cmsReposiciones = New ContextMenuStrip(Me.components)
        Me.btnReimprimirRepo = New ToolStripMenuItem()
        Me.btnAnularRepo = New ToolStripMenuItem()
        Me.ToolStripSeparator8 = New ToolStripSeparator()
        Me.ObservacionesCargarModficarToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator9 = New ToolStripSeparator()
        Me.btnReposicionImprimirEtiquetas = New ToolStripMenuItem()
        Me.btnReposicionImprimirEtiquetasIDs = New ToolStripMenuItem()
        Me.cmdRepoLineas = New ContextMenuStrip(Me.components)
        Me.btnExportar = New ToolStripMenuItem()
        Me.btnRepoLinVerAgrupacion = New ToolStripMenuItem()
        Me.btnReposicionLineaImprimirEtiqueta = New ToolStripMenuItem()
        Me.btnReposicionLineaImprimirEtiquetaID = New ToolStripMenuItem()
        Me.cmsRemitoRepoMovimientos = New ContextMenuStrip(Me.components)
        Me.btnRemitoRepoMovimientosImprimirEtiqueta = New ToolStripMenuItem()
        Me.btnRemitoRepoMovimientosImprimirIDS = New ToolStripMenuItem()
        Me.cmsRemitos = New ContextMenuStrip(Me.components)
        Me.btnRemitoEntregado = New ToolStripMenuItem()
        Me.btnRemReimprimir = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.ObservacionesCargarModificarToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.btnAnularRemito = New ToolStripMenuItem()
        Me.btnEliminarRemito = New ToolStripMenuItem()
        Me.cmsRemitoLinea = New ContextMenuStrip(Me.components)
        Me.btnExportarRemitoLn = New ToolStripMenuItem()
        Me.cmsHojaRuta = New ContextMenuStrip(Me.components)
        Me.btnModificarHoja = New ToolStripMenuItem()
        Me.btnDespachar = New ToolStripMenuItem()
        Me.btnSIUT = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.btnHojaCarga = New ToolStripMenuItem()
        Me.btnHojaDeComprobantes = New ToolStripMenuItem()
        Me.btnImprimirRemitos = New ToolStripMenuItem()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.btnDeshacerCambios = New ToolStripMenuItem()
        Me.btnLiquidarHoja = New ToolStripMenuItem()
        Me.btnImprimirLiquidacion = New ToolStripMenuItem()
        Me.ToolStripSeparator5 = New ToolStripSeparator()
        Me.btnEliminarHojaDeRuta = New ToolStripMenuItem()
        Me.ToolStripSeparator6 = New ToolStripSeparator()
        Me.btnGenerarPtodInteres = New ToolStripMenuItem()
        Me.btnGenerarHojasRuta = New ToolStripMenuItem()
        Me.cmsOrdenEntrega = New ContextMenuStrip(Me.components)
        Me.btnEntregarRemito = New ToolStripMenuItem()
        Me.btnEntregarCompleta = New ToolStripMenuItem()
        Me.btnImprimirOrden = New ToolStripMenuItem()
        Me.btnModificarOrden = New ToolStripMenuItem()
        Me.ToolStripSeparator7 = New ToolStripSeparator()
        Me.btnExportarOE = New ToolStripMenuItem()
        Me.btnGenerarRemitoInterno = New ToolStripMenuItem()
        Me.cmsPedidos = New ContextMenuStrip(Me.components)
        Me.btnCambiarEstado = New ToolStripMenuItem()
        Me.btnPedidoARemio = New ToolStripMenuItem()
        ' Reposiciones page
        Me.Panel6 = New Panel()
        Me.ToolStrip1 = New ToolStrip()
        Me.ToolStripDropDownButton2 = New ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New ToolStripMenuItem()
        Me.Label6 = New Label()
        Me.dtpDesdeReposiciones = New DateTimePicker()
        Me.Label13 = New Label()
        Me.dtpHastaReposiciones = New DateTimePicker()
        Me.btnBuscarReposiciones = New Button()
        Me.Panel1 = New Panel()
        Me.Label1 = New Label()
        Me.txtNroRemito = New TextBox()
        Me.Label15 = New Label()
        Me.cbxDepositoOrigen = New ComboBox()
        Me.Label5 = New Label()
        Me.cbxDepositoDestino = New ComboBox()
        Me.chkRemitoLineaRepoAgrupado = New CheckBox()
        Me.spltReposiciones = New SplitContainer()
        Me.GroupBox1 = New GroupBox()
        Me.dgvReposiciones = New DataGridView()
        Me.DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New DataGridViewTextBoxColumn()
        Me.Observaciones = New DataGridViewTextBoxColumn()
        Me.gbxDetalleRepo = New GroupBox()
        Me.splDetalleRemitoRepo = New SplitContainer()
        Me.dgvRemitoLineaRepoAgrupado = New DataGridView()
        Me.colRepLCant = New DataGridViewTextBoxColumn()
        Me.colRepLCodbar = New DataGridViewTextBoxColumn()
        Me.colRemitoAgrupadoRepoDesc = New DataGridViewTextBoxColumn()
        Me.dgvRemitoMovimientoRepo = New DataGridView()
        Me.colProdStockID = New DataGridViewTextBoxColumn()
        Me.colRemitoRepoMovimientoCodigo = New DataGridViewTextBoxColumn()
        Me.colRemitoRepoMovimientoDescripcion = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New DataGridViewTextBoxColumn()
        ' Ventas page
        Me.Panel2 = New Panel()
        Me.MenuStrip1 = New MenuStrip()
        Me.tsmiCategorias = New ToolStripMenuItem()
        Me.Label2 = New Label()
        Me.dtpDesdeVenta = New DateTimePicker()
        Me.Label4 = New Label()
        Me.dtpHastaVenta = New DateTimePicker()
        Me.cbxFacturaEstados = New ComboBox()
        Me.btnBuscarFactura = New Button()
        Me.btnExportarVentas = New Button()
        Me.splitVentas = New SplitContainer()
        Me.gbxComprobantes = New GroupBox()
        Me.lblResultadoVentas = New Label()
        Me.foto = New PictureBox()
        Me.dgvFacturasVenta = New DataGridView()
        Me.Tipo = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New DataGridViewTextBoxColumn()
        Me.colClienteVenta = New DataGridViewTextBoxColumn()
        Me.totalDataGridView = New DataGridViewTextBoxColumn()
        Me.colEstado = New DataGridViewTextBoxColumn()
        Me.colCuotas = New DataGridViewTextBoxColumn()
        Me.colCuotaImporte = New DataGridViewTextBoxColumn()
        Me.colFechaUltCobro = New DataGridViewTextBoxColumn()
        Me.colLegajo = New DataGridViewTextBoxColumn()
        Me.SucursalNombre = New DataGridViewTextBoxColumn()
        Me.UsuarioNombre = New DataGridViewTextBoxColumn()
        Me.observacion = New DataGridViewTextBoxColumn()
        Me.splitVentasDetalle = New SplitContainer()
        Me.gbxLineasCompras = New GroupBox()
        Me.dgvLineasFacturaVenta = New DataGridView()
        Me.Cantidad = New DataGridViewTextBoxColumn()
        Me.Producto = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn()
        Me.cod_bar = New DataGridViewTextBoxColumn()
        Me.Deposito = New DataGridViewTextBoxColumn()
        Me.Precio = New DataGridViewTextBoxColumn()
        Me.bonificacion = New DataGridViewTextBoxColumn()
        Me.IVA = New DataGridViewTextBoxColumn()
        Me.SubTotal = New DataGridViewTextBoxColumn()
        Me.producto_id = New DataGridViewTextBoxColumn()
        Me.promocion_linea_id = New DataGridViewTextBoxColumn()
        Me.gbxPagos = New GroupBox()
        Me.dgvPagosFacturaVenta = New DataGridView()
        Me.formapagoDataGridView = New DataGridViewTextBoxColumn()
        Me.importeDataGridView = New DataGridViewTextBoxColumn()
        Me.ImportePesos = New DataGridViewTextBoxColumn()
        ' Remitos page
        Me.Panel5 = New Panel()
        Me.ToolStrip2 = New ToolStrip()
        Me.ToolStripDropDownButton1 = New ToolStripDropDownButton()
        Me.btnRemInterno = New ToolStripMenuItem()
        Me.ExportarRemitosToolStripMenuItem = New ToolStripMenuItem()
        Me.miniToolStrip = New ToolStrip()
        Me.lklRemRecibidos = New LinkLabel()
        Me.lklRemEnviados = New LinkLabel()
        Me.Label9 = New Label()
        Me.dtpDesdeRem = New DateTimePicker()
        Me.Label7 = New Label()
        Me.dtpHastaRem = New DateTimePicker()
        Me.btnBuscarRem = New Button()
        Me.Label8 = New Label()
        Me.Panel3 = New Panel()
        Me.Label16 = New Label()
        Me.txtNroRem = New TextBox()
        Me.chkEntidad = New CheckBox()
        Me.Label17 = New Label()
        Me.cbxSucursalesRemito = New ComboBox()
        Me.chkRemitoLineaAgrupado = New CheckBox()
        Me.SplitContainer4 = New SplitContainer()
        Me.gbxRemitos = New GroupBox()
        Me.dgvRemitos = New DataGridView()
        Me.DataGridViewTextBoxColumn23 = New DataGridViewTextBoxColumn()
        Me.colOrigen = New DataGridViewTextBoxColumn()
        Me.colDestino = New DataGridViewTextBoxColumn()
        Me.colClienteSuc = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New DataGridViewTextBoxColumn()
        Me.colEntregado = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New DataGridViewTextBoxColumn()
        Me.gbxDetalleRemito = New GroupBox()
        Me.splDetalleRemito = New SplitContainer()
        Me.dgvRemitoLineaAgrupado = New DataGridView()
        Me.colRemLCant = New DataGridViewTextBoxColumn()
        Me.ColCodigoProd = New DataGridViewTextBoxColumn()
        Me.colRemitoAgrupadoDescripcion = New DataGridViewTextBoxColumn()
        Me.colDepositoOrigen = New DataGridViewTextBoxColumn()
        Me.colDepositoDestino = New DataGridViewTextBoxColumn()
        Me.dgvRemitoMovimientos = New DataGridView()
        Me.DataGridViewTextBoxColumn20 = New DataGridViewTextBoxColumn()
        Me.colRemitoMoviminentoCodigo = New DataGridViewTextBoxColumn()
        Me.colRemitoMoviminetoDescripcion = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New DataGridViewTextBoxColumn()
        ' Hoja de ruta page
        Me.Panel4 = New Panel()
        Me.Label10 = New Label()
        Me.dtpDesdeHoja = New DateTimePicker()
        Me.Label3 = New Label()
        Me.dtpHastaHoja = New DateTimePicker()
        Me.btnBuscarHoja = New Button()
        Me.btnNuevaHojaRuta = New Button()
        Me.Label11 = New Label()
        Me.lklTodas = New LinkLabel()
        Me.picHRLibres = New PictureBox()
        Me.lklLibres = New LinkLabel()
        Me.picHRDespachadas = New PictureBox()
        Me.lklDespachadas = New LinkLabel()
        Me.picHRLiquidadas = New PictureBox()
        Me.lklLiquidadas = New LinkLabel()
        Me.Label12 = New Label()
        Me.Label14 = New Label()
        Me.SplitContainer5 = New SplitContainer()
        Me.GroupBox7 = New GroupBox()
        Me.dgvHojaRuta = New DataGridView()
        Me.colHRSeleccionada = New DataGridViewCheckBoxColumn()
        Me.DataGridViewTbxColFecha = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New DataGridViewTextBoxColumn()
        Me.colVehiculo = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New DataGridViewTextBoxColumn()
        Me.colHrEstado = New DataGridViewImageColumn()
        Me.usuarioHojaRutaCol = New DataGridViewTextBoxColumn()
        Me.splitHRComprobantesDetalle = New SplitContainer()
        Me.GroupBox6 = New GroupBox()
        Me.dgvComprobantesHoja = New DataGridView()
        Me.DataGridViewTextBoxColumn7 = New DataGridViewTextBoxColumn()
        Me.colCliente = New DataGridViewTextBoxColumn()
        Me.destinoComprobanteCol = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New DataGridViewTextBoxColumn()
        Me.dgvHRcomprobantesDetalle = New DataGridView()
        Me.DataGridViewTextBoxColumn9 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New DataGridViewTextBoxColumn()
        Me.SuspendLayout()
        '
        'menus
        '
        Me.btnConfigurarImpresora.Text = "Configurar impresora de etiquetas"
        Me.tsMenu.Text = "Menú"
        Me.tsMenu.DropDownItems.Add(Me.btnConfigurarImpresora)
        Me.tsAcciones.Items.Add(Me.tsMenu)
        Me.btnReimprimirRepo.Text = "Reimprimir"
        Me.btnAnularRepo.Text = "Anular"
        Me.ObservacionesCargarModficarToolStripMenuItem.Text = "Observaciones (cargar/modificar)"
        Me.btnReposicionImprimirEtiquetas.Text = "Imprimir etiquetas (códigos)"
        Me.btnReposicionImprimirEtiquetasIDs.Text = "Imprimir etiquetas (IDs)"
        Me.cmsReposiciones.Items.AddRange({Me.btnReimprimirRepo, Me.btnAnularRepo, Me.ToolStripSeparator8, Me.ObservacionesCargarModficarToolStripMenuItem, Me.ToolStripSeparator9,
                                           Me.btnReposicionImprimirEtiquetas, Me.btnReposicionImprimirEtiquetasIDs})
        Me.btnExportar.Text = "Exportar a Excel"
        Me.btnRepoLinVerAgrupacion.Text = "Ver unidades"
        Me.btnReposicionLineaImprimirEtiqueta.Text = "Imprimir etiquetas (códigos)"
        Me.btnReposicionLineaImprimirEtiquetaID.Text = "Imprimir etiquetas (IDs)"
        Me.cmdRepoLineas.Items.AddRange({Me.btnExportar, Me.btnRepoLinVerAgrupacion, Me.btnReposicionLineaImprimirEtiqueta, Me.btnReposicionLineaImprimirEtiquetaID})
        Me.btnRemitoRepoMovimientosImprimirEtiqueta.Text = "Imprimir etiquetas (códigos)"
        Me.btnRemitoRepoMovimientosImprimirIDS.Text = "Imprimir etiquetas (IDs)"
        Me.cmsRemitoRepoMovimientos.Items.AddRange({Me.btnRemitoRepoMovimientosImprimirEtiqueta, Me.btnRemitoRepoMovimientosImprimirIDS})
        Me.btnRemitoEntregado.Text = "Marcar entregado"
        Me.btnRemReimprimir.Text = "Reimprimir"
        Me.ObservacionesCargarModificarToolStripMenuItem.Text = "Observaciones (cargar/modificar)"
        Me.btnAnularRemito.Text = "Anular"
        Me.btnEliminarRemito.Text = "Eliminar"
        Me.cmsRemitos.Items.AddRange({Me.btnRemitoEntregado, Me.btnRemReimprimir, Me.ToolStripSeparator1, Me.ObservacionesCargarModificarToolStripMenuItem, Me.ToolStripSeparator2,
                                      Me.btnAnularRemito, Me.btnEliminarRemito})
        Me.btnExportarRemitoLn.Text = "Exportar a Excel"
        Me.cmsRemitoLinea.Items.Add(Me.btnExportarRemitoLn)
        Me.btnModificarHoja.Text = "Modificar"
        Me.btnDespachar.Text = "Despachar"
        Me.btnSIUT.Text = "Informar a SIUT"
        Me.btnHojaCarga.Text = "Hoja de carga"
        Me.btnHojaDeComprobantes.Text = "Hoja de comprobantes"
        Me.btnImprimirRemitos.Text = "Imprimir remitos"
        Me.btnDeshacerCambios.Text = "Deshacer cambios"
        Me.btnLiquidarHoja.Text = "Liquidar"
        Me.btnImprimirLiquidacion.Text = "Imprimir liquidación"
        Me.btnEliminarHojaDeRuta.Text = "Eliminar"
        Me.btnGenerarPtodInteres.Text = "Generar puntos de interés"
        Me.btnGenerarHojasRuta.Text = "Generar hojas de ruta"
        Me.cmsHojaRuta.Items.AddRange({Me.btnModificarHoja, Me.btnDespachar, Me.btnSIUT, Me.ToolStripSeparator3, Me.btnHojaCarga, Me.btnHojaDeComprobantes, Me.btnImprimirRemitos,
                                       Me.ToolStripSeparator4, Me.btnDeshacerCambios, Me.btnLiquidarHoja, Me.btnImprimirLiquidacion, Me.ToolStripSeparator5, Me.btnEliminarHojaDeRuta,
                                       Me.ToolStripSeparator6, Me.btnGenerarPtodInteres, Me.btnGenerarHojasRuta})
        Me.btnEntregarRemito.Text = "Entregar"
        Me.btnEntregarCompleta.Text = "Entregar completa"
        Me.btnImprimirOrden.Text = "Imprimir"
        Me.btnModificarOrden.Text = "Modificar"
        Me.btnExportarOE.Text = "Exportar"
        Me.btnGenerarRemitoInterno.Text = "Generar remito interno"
        Me.cmsOrdenEntrega.Items.AddRange({Me.btnEntregarRemito, Me.btnEntregarCompleta, Me.btnImprimirOrden, Me.btnModificarOrden, Me.ToolStripSeparator7, Me.btnExportarOE, Me.btnGenerarRemitoInterno})
        Me.btnCambiarEstado.Text = "Cambiar estado"
        Me.btnPedidoARemio.Text = "Pasar a remito"
        Me.cmsPedidos.Items.AddRange({Me.btnCambiarEstado, Me.btnPedidoARemio})
        '
        'tabReposicion
        '
        Me.tabReposicion.Name = "tabReposicion"
        Me.tabReposicion.Text = "Reposiciones"
        Me.ToolStripMenuItem1.Text = "Reposiciones"
        Me.ToolStripMenuItem2.Text = "Etiquetas"
        Me.ToolStripDropDownButton2.DropDownItems.AddRange({Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.ToolStrip1.Visible = False
        Me.ToolStrip1.Items.Add(Me.ToolStripDropDownButton2)
        Me.ToolStrip1.Dock = DockStyle.Right
        Me.Label6.Text = "Desde:"
        Me.Label13.Text = "Hasta:"
        Me.btnBuscarReposiciones.Text = "Buscar"
        Me.Panel6.Dock = DockStyle.Top
        Me.Panel6.Height = 34
        Me.Panel6.Controls.Add(Me.ToolStrip1)
        Fila(Me.Panel6, Me.Label6, Me.dtpDesdeReposiciones, Me.Label13, Me.dtpHastaReposiciones, Me.btnBuscarReposiciones)
        Me.Label1.Text = "Nro. Remito:"
        Me.Label15.Text = "Depósito origen:"
        Me.Label5.Text = "Depósito destino:"
        Me.chkRemitoLineaRepoAgrupado.Text = "Agrupar líneas"
        Me.chkRemitoLineaRepoAgrupado.AutoSize = True
        Me.chkRemitoLineaRepoAgrupado.Checked = True
        Me.Panel1.Dock = DockStyle.Top
        Me.Panel1.Height = 34
        Fila(Me.Panel1, Me.Label1, Me.txtNroRemito, Me.Label15, Me.cbxDepositoOrigen, Me.Label5, Me.cbxDepositoDestino, Me.chkRemitoLineaRepoAgrupado)
        Grilla(Me.dgvReposiciones, Me.cmsReposiciones, Col(Me.DataGridViewTextBoxColumn1, "Nro. Remito", "num_remito", 120), Col(Me.DataGridViewTextBoxColumn16, "Fecha", "fechahora", 130),
               Col(Me.DataGridViewTextBoxColumn2, "Origen", "v_Origen", 160), Col(Me.DataGridViewTextBoxColumn17, "Destino", "v_Destino", 160),
               Col(Me.DataGridViewTextBoxColumn18, "Usuario", "v_Usuario", 140), Col(Me.Observaciones, "Observaciones", "observaciones", 260))
        Me.GroupBox1.Text = "Reposiciones"
        Me.GroupBox1.Dock = DockStyle.Fill
        Me.GroupBox1.Controls.Add(Me.dgvReposiciones)
        Grilla(Me.dgvRemitoLineaRepoAgrupado, Me.cmdRepoLineas, Col(Me.colRepLCant, "Cant.", "cantidad", 60), Col(Me.colRepLCodbar, "Código", "codigo", 130),
               Col(Me.colRemitoAgrupadoRepoDesc, "Descripción", "descripcion", 300))
        Grilla(Me.dgvRemitoMovimientoRepo, Me.cmsRemitoRepoMovimientos, Col(Me.colProdStockID, "ID", "producto_stk_id", 70), Col(Me.colRemitoRepoMovimientoCodigo, "Código", "codigo", 130),
               Col(Me.colRemitoRepoMovimientoDescripcion, "Descripción", "descripcion", 260), Col(Me.DataGridViewTextBoxColumn10, "Cant.", "cantidad", 60),
               Col(Me.DataGridViewTextBoxColumn11, "Origen", "deposito_origen", 140), Col(Me.DataGridViewTextBoxColumn19, "Destino", "deposito_destino", 140))
        Me.dgvRemitoMovimientoRepo.MultiSelect = True
        Me.splDetalleRemitoRepo.Dock = DockStyle.Fill
        Me.splDetalleRemitoRepo.Panel1.Controls.Add(Me.dgvRemitoLineaRepoAgrupado)
        Me.splDetalleRemitoRepo.Panel2.Controls.Add(Me.dgvRemitoMovimientoRepo)
        Me.gbxDetalleRepo.Text = "Detalle"
        Me.gbxDetalleRepo.Dock = DockStyle.Fill
        Me.gbxDetalleRepo.Controls.Add(Me.splDetalleRemitoRepo)
        Me.spltReposiciones.Dock = DockStyle.Fill
        Me.spltReposiciones.Orientation = Orientation.Horizontal
        Me.spltReposiciones.Panel1.Controls.Add(Me.GroupBox1)
        Me.spltReposiciones.Panel2.Controls.Add(Me.gbxDetalleRepo)
        Me.tabReposicion.Controls.AddRange({Me.spltReposiciones, Me.Panel1, Me.Panel6})
        '
        'tabVentas
        '
        Me.tabVentas.Name = "tabVentas"
        Me.tabVentas.Text = "Ventas"
        Me.tsmiCategorias.Text = "Categorías"
        Me.MenuStrip1.Items.Add(Me.tsmiCategorias)
        Me.MenuStrip1.Dock = DockStyle.Right
        Me.Label2.Text = "Desde:"
        Me.Label4.Text = "Hasta:"
        Me.btnBuscarFactura.Text = "Buscar"
        Me.btnExportarVentas.Text = "Exportar"
        Me.Panel2.Dock = DockStyle.Top
        Me.Panel2.Height = 34
        Me.Panel2.Controls.Add(Me.MenuStrip1)
        Fila(Me.Panel2, Me.Label2, Me.dtpDesdeVenta, Me.Label4, Me.dtpHastaVenta, Me.cbxFacturaEstados, Me.btnBuscarFactura, Me.btnExportarVentas)
        Grilla(Me.dgvFacturasVenta, Nothing, Col(Me.Tipo, "Tipo", "tipo", 50), Col(Me.DataGridViewTextBoxColumn5, "Nro.", "nro_factura", 110), Col(Me.DataGridViewTextBoxColumn4, "Fecha", "fecha", 90),
               Col(Me.colClienteVenta, "Cliente", "AyNentidad", 200), Col(Me.totalDataGridView, "Total", "v_TotalFactura", 90), Col(Me.colEstado, "Estado", "v_Estado", 90),
               Col(Me.colCuotas, "Cuotas", "v_NroCuotas", 60), Col(Me.colCuotaImporte, "Importe cuota", "v_CuotaImporte", 90), Col(Me.colFechaUltCobro, "Últ. cobro", "v_UltCobro", 90),
               Col(Me.colLegajo, "Legajo", "ticket_proforma", 80), Col(Me.SucursalNombre, "Sucursal", "SucursalNombre", 120), Col(Me.UsuarioNombre, "Vendedor", "UsuarioNombre", 140),
               Col(Me.observacion, "Observación", "observacion", 200))
        ' The invoices' binding source knows its item type before the grid binds to it.
        Me.bgsFactura.DataSource = GetType(factura)
        Me.lblResultadoVentas.Text = "No se encontraron comprobantes."
        Me.lblResultadoVentas.Dock = DockStyle.Top
        Me.lblResultadoVentas.Visible = False
        Me.foto.Size = New Size(48, 48)
        Me.foto.Visible = False
        Me.gbxComprobantes.Text = "Comprobantes"
        Me.gbxComprobantes.Dock = DockStyle.Fill
        Me.gbxComprobantes.Controls.AddRange({Me.dgvFacturasVenta, Me.lblResultadoVentas, Me.foto})
        Grilla(Me.dgvLineasFacturaVenta, Nothing, Col(Me.Cantidad, "Cant.", "cant", 50), Col(Me.Producto, "Producto", "descrip", 240), Col(Me.DataGridViewTextBoxColumn3, "ID", "producto_stk_id", 60),
               Col(Me.cod_bar, "Código", "cod_bar", 110), Col(Me.Deposito, "Depósito", "v_DepositoProd", 120), Col(Me.Precio, "Precio", "precio", 80),
               Col(Me.bonificacion, "Bonif.", "bonificacion", 70), Col(Me.IVA, "IVA", "iva", 60), Col(Me.SubTotal, "Subtotal", "vSubtotal", 90), Col(Me.producto_id, "producto_id", "producto_id"),
               Col(Me.promocion_linea_id, "promocion_linea_id", "promocion_linea_id"))
        Me.producto_id.Visible = False
        For Each c In {Me.totalDataGridView, Me.Precio, Me.bonificacion, Me.SubTotal, Me.importeDataGridView, Me.ImportePesos}
            c.DefaultCellStyle.Format = "N2"
        Next
        Me.promocion_linea_id.Visible = False
        Me.gbxLineasCompras.Text = "Items de la Factura Nro: "
        Me.gbxLineasCompras.Dock = DockStyle.Fill
        Me.gbxLineasCompras.Controls.Add(Me.dgvLineasFacturaVenta)
        Grilla(Me.dgvPagosFacturaVenta, Nothing, Col(Me.formapagoDataGridView, "Forma de pago", "vFormaPago", 90), Col(Me.importeDataGridView, "Importe", "importe", 90),
               Col(Me.ImportePesos, "Importe $", "importe", 90))
        Me.gbxPagos.Text = "Pagos de la Factura Nro: "
        Me.gbxPagos.Dock = DockStyle.Fill
        Me.gbxPagos.Controls.Add(Me.dgvPagosFacturaVenta)
        Me.splitVentasDetalle.Dock = DockStyle.Fill
        Me.splitVentasDetalle.SplitterDistance = 600
        Me.splitVentasDetalle.Panel1.Controls.Add(Me.gbxLineasCompras)
        Me.splitVentasDetalle.Panel2.Controls.Add(Me.gbxPagos)
        Me.splitVentas.Dock = DockStyle.Fill
        Me.splitVentas.Orientation = Orientation.Horizontal
        Me.splitVentas.Panel1.Controls.Add(Me.gbxComprobantes)
        Me.splitVentas.Panel2.Controls.Add(Me.splitVentasDetalle)
        Me.tabVentas.Controls.AddRange({Me.splitVentas, Me.Panel2})
        '
        'tabRemitos
        '
        Me.tabRemitos.Name = "tabRemitos"
        Me.tabRemitos.Text = "Remitos"
        Me.btnRemInterno.Text = "Remito interno"
        Me.ExportarRemitosToolStripMenuItem.Text = "Exportar remitos"
        Me.ToolStripDropDownButton1.Text = "Acciones"
        Me.ToolStripDropDownButton1.DropDownItems.AddRange({Me.btnRemInterno, Me.ExportarRemitosToolStripMenuItem})
        Me.ToolStrip2.Items.Add(Me.ToolStripDropDownButton1)
        Me.ToolStrip2.Dock = DockStyle.Right
        Me.lklRemRecibidos.Text = "Recibidos"
        Me.lklRemEnviados.Text = "Enviados"
        Me.Label8.Text = "|"
        Me.Label9.Text = "Desde:"
        Me.Label7.Text = "Hasta:"
        Me.btnBuscarRem.Text = "Buscar"
        Me.Panel5.Dock = DockStyle.Top
        Me.Panel5.Height = 34
        Me.Panel5.Controls.Add(Me.ToolStrip2)
        Fila(Me.Panel5, Me.lklRemRecibidos, Me.Label8, Me.lklRemEnviados, Me.Label9, Me.dtpDesdeRem, Me.Label7, Me.dtpHastaRem, Me.btnBuscarRem)
        Me.Label16.Text = "Nro. Remito:"
        Me.chkEntidad.Text = "Prov."
        Me.chkEntidad.Width = 80
        Me.Label17.Text = "Sucursal:"
        Me.chkRemitoLineaAgrupado.Text = "Agrupar líneas"
        Me.chkRemitoLineaAgrupado.AutoSize = True
        Me.chkRemitoLineaAgrupado.Checked = True
        Me.Panel3.Dock = DockStyle.Top
        Me.Panel3.Height = 34
        Fila(Me.Panel3, Me.Label16, Me.txtNroRem, Me.chkEntidad, Me.Label17, Me.cbxSucursalesRemito, Me.chkRemitoLineaAgrupado)
        Me.cbxSucursalesRemito.Width = 280
        Me.chkRemitoLineaAgrupado.Left = Me.cbxSucursalesRemito.Right + 6
        Grilla(Me.dgvRemitos, Me.cmsRemitos, Col(Me.DataGridViewTextBoxColumn23, "Nro. Remito", "num_remito", 120), Col(Me.colOrigen, "Origen", "v_Origen", 180),
               Col(Me.colDestino, "Destino", "v_Destino", 180), Col(Me.colClienteSuc, "Domicilio cliente", "v_ClienteSucursal", 160), Col(Me.DataGridViewTextBoxColumn24, "Fecha", "fechahora", 130),
               Col(Me.DataGridViewTextBoxColumn26, "Usuario", "v_Usuario", 140), Col(Me.colEntregado, "Entregado", "v_entregado", 120),
               Col(Me.DataGridViewTextBoxColumn28, "Observaciones", "observaciones", 240))
        Me.colClienteSuc.Visible = False
        Me.gbxRemitos.Text = "Remitos Recibidos"
        Me.gbxRemitos.Dock = DockStyle.Fill
        Me.gbxRemitos.Controls.Add(Me.dgvRemitos)
        Grilla(Me.dgvRemitoLineaAgrupado, Me.cmsRemitoLinea, Col(Me.colRemLCant, "Cant.", "cantidad", 60), Col(Me.ColCodigoProd, "Código", "codigo", 130),
               Col(Me.colRemitoAgrupadoDescripcion, "Descripción", "descripcion", 300), Col(Me.colDepositoOrigen, "Depósito origen", "deposito_origen", 150),
               Col(Me.colDepositoDestino, "Depósito destino", "deposito_destino", 150))
        Grilla(Me.dgvRemitoMovimientos, Nothing, Col(Me.DataGridViewTextBoxColumn20, "ID", "producto_stk_id", 70), Col(Me.colRemitoMoviminentoCodigo, "Código", "codigo", 130),
               Col(Me.colRemitoMoviminetoDescripcion, "Descripción", "descripcion", 260), Col(Me.DataGridViewTextBoxColumn25, "Cant.", "cantidad", 60),
               Col(Me.DataGridViewTextBoxColumn27, "Origen", "deposito_origen", 140), Col(Me.DataGridViewTextBoxColumn29, "Destino", "deposito_destino", 140))
        Me.splDetalleRemito.Dock = DockStyle.Fill
        Me.splDetalleRemito.Panel1.Controls.Add(Me.dgvRemitoLineaAgrupado)
        Me.splDetalleRemito.Panel2.Controls.Add(Me.dgvRemitoMovimientos)
        Me.gbxDetalleRemito.Text = "Detalle"
        Me.gbxDetalleRemito.Dock = DockStyle.Fill
        Me.gbxDetalleRemito.Controls.Add(Me.splDetalleRemito)
        Me.SplitContainer4.Dock = DockStyle.Fill
        Me.SplitContainer4.Orientation = Orientation.Horizontal
        Me.SplitContainer4.Panel1.Controls.Add(Me.gbxRemitos)
        Me.SplitContainer4.Panel2.Controls.Add(Me.gbxDetalleRemito)
        Me.tabRemitos.Controls.AddRange({Me.SplitContainer4, Me.Panel3, Me.Panel5})
        '
        'tabHojaRuta
        '
        Me.tabHojaRuta.Name = "tabHojaRuta"
        Me.tabHojaRuta.Text = "Hojas de Ruta"
        Me.Label10.Text = "Desde:"
        Me.Label3.Text = "Hasta:"
        Me.btnBuscarHoja.Text = "Buscar"
        Me.btnNuevaHojaRuta.Text = "Nueva"
        Me.Label11.Text = "Ver:"
        Me.lklTodas.Text = "Todas"
        Me.lklLibres.Text = "Libres"
        Me.lklDespachadas.Text = "Despachadas"
        Me.lklLiquidadas.Text = "Liquidadas"
        For Each c As Control In {Me.lklTodas, Me.lklLibres, Me.lklDespachadas, Me.lklLiquidadas}
            CType(c, LinkLabel).AutoSize = True
        Next
        For Each p In {Me.picHRLibres, Me.picHRDespachadas, Me.picHRLiquidadas}
            p.Size = New Size(16, 16)
        Next
        Me.picHRDespachadas.Image = Global.base.My.Resources.Resources.hr_despachada
        Me.Label12.Text = ""
        Me.Label14.Text = ""
        Me.Panel4.Dock = DockStyle.Top
        Me.Panel4.Height = 34
        Fila(Me.Panel4, Me.Label10, Me.dtpDesdeHoja, Me.Label3, Me.dtpHastaHoja, Me.btnBuscarHoja, Me.btnNuevaHojaRuta, Me.Label11, Me.lklTodas, Me.picHRLibres, Me.lklLibres,
             Me.picHRDespachadas, Me.lklDespachadas, Me.picHRLiquidadas, Me.lklLiquidadas, Me.Label12, Me.Label14)
        Grilla(Me.dgvHojaRuta, Me.cmsHojaRuta, Col(Me.colHRSeleccionada, "", "v_Seleccionada", 30), Col(Me.DataGridViewTbxColFecha, "Creada", "fechahora", 130),
               Col(Me.DataGridViewTextBoxColumn12, "Nro.", "nro", 70), Col(Me.colVehiculo, "Vehículo", "vehiculo", 120), Col(Me.DataGridViewTextBoxColumn15, "Despachada", "despachada", 130),
               Col(Me.colHrEstado, "Estado", "", 50), Col(Me.usuarioHojaRutaCol, "Usuario", "usuario", 120))
        Me.colHRSeleccionada.Visible = False
        Me.GroupBox7.Text = "Hojas de ruta"
        Me.GroupBox7.Dock = DockStyle.Fill
        Me.GroupBox7.Controls.Add(Me.dgvHojaRuta)
        Grilla(Me.dgvComprobantesHoja, Nothing, Col(Me.DataGridViewTextBoxColumn7, "Remito", "remito_id", 80), Col(Me.colCliente, "Cliente", "cliente", 180),
               Col(Me.destinoComprobanteCol, "Destino", "destino", 180), Col(Me.DataGridViewTextBoxColumn8, "Hoja", "hoja_ruta_id", 70))
        Me.GroupBox6.Text = "Comprobantes"
        Me.GroupBox6.Dock = DockStyle.Fill
        Me.GroupBox6.Controls.Add(Me.dgvComprobantesHoja)
        Grilla(Me.dgvHRcomprobantesDetalle, Nothing, Col(Me.DataGridViewTextBoxColumn9, "Cant.", "cantidad", 60), Col(Me.DataGridViewTextBoxColumn13, "Descripción", "descripcion", 260),
               Col(Me.DataGridViewTextBoxColumn14, "ID", "producto_stk_id", 70))
        Me.splitHRComprobantesDetalle.Dock = DockStyle.Fill
        Me.splitHRComprobantesDetalle.Panel1.Controls.Add(Me.GroupBox6)
        Me.splitHRComprobantesDetalle.Panel2.Controls.Add(Me.dgvHRcomprobantesDetalle)
        Me.SplitContainer5.Dock = DockStyle.Fill
        Me.SplitContainer5.Orientation = Orientation.Horizontal
        Me.SplitContainer5.Panel1.Controls.Add(Me.GroupBox7)
        Me.SplitContainer5.Panel2.Controls.Add(Me.splitHRComprobantesDetalle)
        Me.tabHojaRuta.Controls.AddRange({Me.SplitContainer5, Me.Panel4})
        '
        'tabGestion
        '
        Me.tabGestion.Dock = DockStyle.Fill
        ' The pages are added by Inicializar (the hoja-de-ruta page is not).
        Me.ToolStripContainer1.Dock = DockStyle.Fill
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tabGestion)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsAcciones)
        '
        'FrmGestionSucursal
        '
        Me.ClientSize = New Size(1100, 700)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "FrmGestionSucursal"
        ' Every control, menu item and column is named as its field, as the designer names them.
        For Each p In GetType(FrmGestionSucursal).GetProperties(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
            Dim valor = If(p.GetIndexParameters.Length = 0, p.GetValue(Me), Nothing)
            If TypeOf valor Is Control AndAlso CType(valor, Control).Name = "" Then CType(valor, Control).Name = p.Name
            If TypeOf valor Is ToolStripItem AndAlso CType(valor, ToolStripItem).Name = "" Then CType(valor, ToolStripItem).Name = p.Name
            If TypeOf valor Is DataGridViewColumn Then CType(valor, DataGridViewColumn).Name = p.Name
        Next
        Me.Text = "Gestión de Sucursal"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
