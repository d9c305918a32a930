' Builds a supplier window whose tab control hosts the tab pages of up to five other purchasing
' forms, each included only if the session user has permission for that form. Permission is tested
' on a throwaway instance of each form. The forms that pass are created again, their pages are
' moved into tabProveedor, and then they are started. Child forms that raise RefreshNeeded make
' this window recompute its balance and advance labels. Once the window is shown, the tab named by
' the caller is selected, and on the invoices tab a given invoice can be located.
Imports modEntities
Imports modEstilos
Imports modPermisos
Imports modCompras
Public Class FrmGestionProveedor
	''' <summary>
	''' Each child form field stays Nothing when permission is denied, so every later use checks for
	''' Nothing first.
	''' </summary>
	Dim frmRemitos As FrmRemitosProveedor
	Dim frmFacturas As FrmFacturasCompra
	Dim frmOP As FrmOrdenesDePago
	Dim frmCuenta As FrmCuentaProveedor
	Dim frmOrdenesDeCompra As FrmAutorizarOrdenesCompraNuevo

	''' <summary>
	''' Upper-cased and matched against FACTURAS, REMITOS, ORDENES DE PAGO or CUENTA; any other
	''' value leaves the first tab selected.
	''' </summary>
	Dim strPestañaActual As String = ""
	''' <summary>
	''' Used only with the FACTURAS tab, and only when its runtime type is exactly
	''' modEntities.factura.
	''' </summary>
	Dim objetoAUbicar As Object
	Dim maximizada As Boolean = True

	Dim Cls As New ClsEntidades
	''' <summary>
	''' The supplier must be stored before ConfigurarFormulario, which passes Cls.Proveedor to every
	''' child form; ClsVariablesSesion.Instancia must already be set by the caller.
	''' </summary>
	Public Sub New(Proveedor As modEntities.proveedor, Optional strPestañaActual As String = "", Optional maximizada As Boolean = True, Optional objetoAUbicar As Object = Nothing)
		' Llamada necesaria para el diseñador.
		InitializeComponent()
		Cls.Proveedor = Proveedor
		Me.strPestañaActual = strPestañaActual
		Me.maximizada = maximizada
		Me.objetoAUbicar = objetoAUbicar
		' Agregue cualquier inicialización después de la llamada a InitializeComponent().
		Call ConfigurarFormulario()
	End Sub
	''' <summary>
	''' Sets the shared session instance before ConfigurarFormulario because the permission checks
	''' and child forms read it; the REMITOS tab is preselected.
	''' </summary>
	Public Sub New(VarSession As modEntities.ClsVariablesSesion, Proveedor As modEntities.proveedor)
		InitializeComponent()
		ClsVariablesSesion.Instancia = VarSession
		strPestañaActual = "REMITOS"
		Cls.Proveedor = Proveedor
		Call ConfigurarFormulario()
	End Sub
	''' <summary>
	''' Runs in four passes (permissions, creation, tab insertion, initialization), so every child
	''' page is already inside tabProveedor when its form starts.
	''' </summary>
	Private Sub ConfigurarFormulario()

		'----------------------- permisos
		Dim PermisoRemito As Boolean = PermisoDe(New modCompras.FrmRemitosProveedor(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia))
		' Each form built here is only for PermisoDe, which disposes it; the instances kept below
		' are separate objects.
		Dim PermisoFactura As Boolean = PermisoDe(New modCompras.FrmFacturasCompra(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia))
		Dim PermisoOrdenDepago As Boolean = PermisoDe(New modCompras.FrmOrdenesDePago(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia))
		Dim PermisosCta As Boolean = PermisoDe(New modCompras.FrmCuentaProveedor(modEntities.ClsVariablesSesion.Instancia, Cls.Proveedor, Cls.FirstDay, Cls.LastDay))
		Dim PermisosOrdenesDeCompra As Boolean = PermisoDe(New modCompras.FrmAutorizarOrdenesCompraNuevo(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia, True))
		'---------------------------------------------

		If PermisoRemito Then
			frmRemitos = New modCompras.FrmRemitosProveedor(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia)
			' Cfg is assigned here so that it is already in place when frmRemitos.Iniciar runs
			' further down.
			frmRemitos.Cfg = New Cfg_RemitosProveedor(Cfg_RemitosProveedor.cfg_tipoDeProducto.productos, Cfg_RemitosProveedor.cfg_proyecto.ventas, Cfg_RemitosProveedor.cfg_generarFacturaAPartirDeRemito.routinary, Cfg_RemitosProveedor.cfg_utilizaRemitosValorizados.NO)
			' Saves, voids and similar changes in a child form raise RefreshNeeded, which
			' recomputes the balance labels on this window.
			AddHandler frmRemitos.RefreshNeeded, Sub() RefrescarSaldos()
		End If

		If PermisoFactura Then
			frmFacturas = New modCompras.FrmFacturasCompra(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia)
			AddHandler frmFacturas.RefreshNeeded, Sub() RefrescarSaldos()
		End If
		If PermisoOrdenDepago Then
			frmOP = New modCompras.FrmOrdenesDePago(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia)
			frmOP.cfg_mostrarFormasDePago = modCompras.FrmOrdenesDePago.mostrarFormasDePago.SI
			AddHandler frmOP.RefreshNeeded, Sub() RefrescarSaldos()
		End If
		If PermisosOrdenesDeCompra Then
			frmOrdenesDeCompra = New modCompras.FrmAutorizarOrdenesCompraNuevo(Cls.Proveedor, modEntities.ClsVariablesSesion.Instancia, True)
		End If
		If PermisosCta Then
			frmCuenta = New modCompras.FrmCuentaProveedor(modEntities.ClsVariablesSesion.Instancia, Cls.Proveedor, Cls.FirstDay, Cls.LastDay)
		End If


		If PermisoRemito Then
			' Adding a child's TabPage here moves it out of its own form, and the order of the
			' adds sets the visible tab order.
			tabProveedor.TabPages.Add(frmRemitos.tbpRemitos)
		End If
		If PermisoFactura Then
			tabProveedor.TabPages.Add(frmFacturas.tbpFacturasCompra)
		End If

		If PermisoOrdenDepago Then
			tabProveedor.TabPages.Add(frmOP.tbpPageOrdenesDePago)
		End If
		If PermisosOrdenesDeCompra Then
			tabProveedor.TabPages.Add(frmOrdenesDeCompra.Pestaña)
		End If
		If PermisosCta Then
			tabProveedor.TabPages.Add(frmCuenta.tbpCuenta)
		End If

		If PermisoOrdenDepago Then
			frmOP.Iniciar()
		End If
		If PermisoFactura Then
			' The Load handlers are called directly with Nothing arguments, so they must not use
			' sender or e.
			frmFacturas.FrmFacturasCompra_Load(Nothing, Nothing)
		End If
		If PermisoRemito Then
			frmRemitos.Iniciar()
		End If
		If PermisosOrdenesDeCompra Then
			frmOrdenesDeCompra.Iniciar()
		End If
		If PermisosCta Then
			frmCuenta.FrmCuentaProveedor_Load(Nothing, Nothing)
		End If
	End Sub

	Private Sub FrmGestionProveedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		ClsEstilo.AplicarEstilo(Me, modEntities.ClsVariablesSesion.Instancia)
		Me.Text = "Gestión del proveedor: " & Cls.Proveedor.v_ProveedorAyN
		' Both amounts are still computed in RefrescarSaldos; the permissions only hide the
		' labels.
		lblCtaCte.Visible = modEntities.ClsVariablesSesion.Instancia.Usuario.vTienePermiso("VER CTA CTE GESTION PROVEEDOR")
		lblAnticipo.Visible = modEntities.ClsVariablesSesion.Instancia.Usuario.vTienePermiso("VER ANTICIPO GESTION PROVEEDOR")
		RefrescarSaldos()

	End Sub

	''' <summary>
	''' Rounds to two decimals and formats with the current culture's currency. A balance of
	''' 1234.567 shows as 1234.57 in IndianRed. A positive advance shows in Green, so the two labels
	''' use opposite colours for the same sign.
	''' </summary>
	Private Sub RefrescarSaldos()
		Dim saldoActual As Decimal = Cls.Proveedor.Saldo()
		Dim anticipoActual As Decimal = New ClsAnticipos(ClsVariablesSesion.Instancia) With {.Proveedor = Cls.Proveedor}.CargarAnticiposProveedor(True)
		lblCtaCte.Text = "CTA.CTE." &
		vbNewLine & String.Format("{0:c}", Math.Round(saldoActual, 2))
		lblAnticipo.Text = "ANTICIPOS" &
		vbNewLine & String.Format("{0:c}", Math.Round(anticipoActual, 2))
		If saldoActual > 0 Then
			lblCtaCte.ForeColor = Color.IndianRed
		ElseIf saldoActual < 0 Then
			lblCtaCte.ForeColor = Color.Green
		Else
			lblCtaCte.ForeColor = Color.Black
		End If
		If anticipoActual > 0 Then
			lblAnticipo.ForeColor = Color.Green
		ElseIf anticipoActual < 0 Then
			lblAnticipo.ForeColor = Color.IndianRed
		Else
			lblAnticipo.ForeColor = Color.Black
		End If
	End Sub

	''' <summary>
	''' Selecting tab 0 first gives a valid tab even when SeleccionarPestania finds no match. With
	''' no permitted tabs, the requested tab is ignored.
	''' </summary>
	Private Sub FrmGestionProveedor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		If tabProveedor.TabPages.Count > 0 Then
			Me.tabProveedor.SelectedTab = tabProveedor.TabPages.Item(0)
			Call SeleccionarPestania()
		End If
	End Sub
	''' <summary>
	''' Forwards the change to the handler of each child whose Pestaña is currently hosted in
	''' tabProveedor.
	''' </summary>
	Private Sub tabProveedor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabProveedor.SelectedIndexChanged
		Dim tabActual = Me.tabProveedor.SelectedTab
		If tabActual IsNot Nothing Then
			If Not frmRemitos Is Nothing AndAlso tabProveedor.TabPages.Contains(frmRemitos.Pestaña) Then
				Call frmRemitos.tbcPestanias_SelectedIndexChanged(sender, e)
			End If
			If Not frmFacturas Is Nothing AndAlso tabProveedor.TabPages.Contains(frmFacturas.Pestaña) Then
				Call frmFacturas.tbcPestanias_SelectedIndexChanged(sender, e)
			End If
			If Not frmOP Is Nothing AndAlso tabProveedor.TabPages.Contains(frmOP.Pestaña) Then
				Call frmOP.tbcOrdenesPago_SelectedIndexChanged(sender, e)
			End If
			If Not frmCuenta Is Nothing AndAlso tabProveedor.TabPages.Contains(frmCuenta.Pestaña) Then
				Call frmCuenta.tbcPestanias_SelectedIndexChanged(sender, e)
			End If
		End If
	End Sub

	Private Sub SeleccionarPestania()
		If Not strPestañaActual Is Nothing Then
			Select Case strPestañaActual.ToUpper
				Case "FACTURAS"
					If frmFacturas Is Nothing Then Exit Sub
					Me.tabProveedor.SelectedTab = frmFacturas.Pestaña
					' GetType Is matches the exact type only, so a derived type is not located; an
					' id of zero or less is also skipped.
					If Not objetoAUbicar Is Nothing AndAlso objetoAUbicar.GetType Is GetType(modEntities.factura) Then
						Dim factura As factura = objetoAUbicar
						If factura.id > 0 Then frmFacturas.UbicarFactura(factura)
					End If
				Case "REMITOS"
					If frmRemitos IsNot Nothing Then Me.tabProveedor.SelectedTab = frmRemitos.Pestaña
				Case "ORDENES DE PAGO"
					If frmOP IsNot Nothing Then Me.tabProveedor.SelectedTab = frmOP.tbpPageOrdenesDePago
				Case "CUENTA"
					If frmCuenta IsNot Nothing Then Me.tabProveedor.SelectedTab = frmCuenta.tbpCuenta
			End Select
		End If
	End Sub

	Private Sub FrmGestionProveedor_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		If e.KeyCode = Keys.F3 Then
			If frmRemitos IsNot Nothing Then frmRemitos.GridFinder1.Visible = True
			If frmFacturas IsNot Nothing Then frmFacturas.GridFinder1.Visible = True
		End If
	End Sub

	''' <summary>
	''' Finally disposes the form even when getPermisoForm throws. The exception then reaches
	''' ConfigurarFormulario and the constructor.
	''' </summary>
	Private Shared Function PermisoDe(frm As Form) As Boolean
		Try
			Return ClsPermisos.getPermisoForm(frm)
		Finally
			frm.Dispose()
		End Try
	End Function

End Class
