' Hosts several report screens on one form and chooses which one to show by name at run time. A
' report name, passed to the constructor or already held in NombreFuncion, is matched by
' reflection against the public methods of this class. The matched method runs each time Aceptar
' is pressed. Each report method works in two phases keyed on the inicializar flag: the first call
' adds filter controls to the left panel and clears the flag, and later calls read those filters,
' check them and load a Telerik report into ReportViewer1. Filter controls are placed with the
' shared X and Y layout cursor, and selections such as producto stay in fields that persist
' between runs.
Imports modReportes
Imports modEntities
Imports modFunciones
Imports modStock
Imports Telerik.Reporting
Imports modWebServices

Public Class FrmReportes
    Inherits modReportes.FrmReportes
    ''' <summary>
    ''' With a non-empty name, the first phase of the matching report runs at once, so the form
    ''' opens with its filters already built; with the default empty string, NombreFuncion is left
    ''' as it was and nothing runs.
    ''' </summary>
    Sub New(Optional ByVal nombreReporte As String = "")
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        If nombreReporte <> "" Then
            Me.NombreFuncion = nombreReporte
            btnAceptar_click(Nothing, Nothing)
        End If
    End Sub
    Private Sub SeleccionarFuncion()
        ' Method names contain no ñ, so the name is folded to a plain n before matching; a name
        ' written with ñ still finds a method spelled with n.
        Me.NombreFuncion = Me.NombreFuncion.Replace("ñ", "n")
        Dim seEjecuto As Boolean = False
        ' GetMethods with no arguments returns only public methods, so private workers such as
        ' RptVentasProductosSinRefinanciacion are never matched directly and are reached only
        ' through their public wrappers.
        Dim methodInfos As Reflection.MethodInfo() = Me.GetType().GetMethods()
        ' The comparison ignores case and accepts either the exact method name or the name with a
        ' "reporte" prefix: "ventasPorRubro" resolves to ReporteVentasPorRubro, and "LibroMayor"
        ' resolves to LibroMayor. Exit For makes the first match win, and GetMethods returns
        ' methods in no guaranteed order, so two methods that differ only in case or in that
        ' prefix would make the choice unpredictable.
        For Each mI As Reflection.MethodInfo In methodInfos
            '' en este caso busco el metodo a ejecutar en la clase que lo va a ejecutar la propia instancia
            If mI.Name.ToLower = Me.NombreFuncion.ToLower OrElse mI.Name.ToLower = "reporte" & Me.NombreFuncion.ToLower Then
                ' The method is invoked with no arguments, so every reachable target must be
                ' parameterless; a matched method that takes parameters raises an exception, and
                ' btnAceptar_click reports it.
                mI.Invoke(Me, Nothing)
                seEjecuto = True
                Exit For
            End If
        Next
        ' An unknown name only shows a message and changes nothing else on the form.
        If seEjecuto = False Then
            MessageBox.Show("No se encontró el reporte especificado")
        End If
    End Sub
    Private Sub btnAceptar_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Reflection wraps any exception thrown inside the invoked report method in a
        ' TargetInvocationException, so the first handler shows the inner message, which describes
        ' the actual failure. Anything else, including errors from the lookup itself, falls
        ' through to the general handler.
        Try
            SeleccionarFuncion()
        Catch ex As Reflection.TargetInvocationException When ex.InnerException IsNot Nothing
            MessageBox.Show("ocurrió un error, por favor verifique los datos ingresados" + Microsoft.VisualBasic.vbCr + "detalle: " + ex.InnerException.Message, "atencion", MessageBoxButtons.OK)
        Catch ex As Exception
            MessageBox.Show("ocurrió un error, por favor verifique los datos ingresados" + Microsoft.VisualBasic.vbCr + "detalle: " + ex.Message, "atencion", MessageBoxButtons.OK)
        End Try
    End Sub
    Protected Sub btnBuscarProd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarProd.Click
        ' The product dialog returns its selection in Tag, and that value is stored in producto,
        ' which stays set for later runs of the movement reports until another product is chosen.
        Dim dlg As New modStock.DlgProducto(modEntities.ClsVariablesSesion.Instancia)
        If dlg.ShowDialog() = DialogResult.OK Then
            producto = dlg.Tag
            ' The label is written only when a control named lblproducto is present in the panel,
            ' which is the case after AgrBuscarProducto has run.
            For Each ctl As Control In Me.spcIzq.Panel1.Controls
                If ctl.Name = "lblproducto" Then
                    lblProducto.Text = producto.DescMarc
                End If
            Next
        End If
        ' Forms shown with ShowDialog are not disposed when they close, so the dialog is released
        ' here explicitly.
        dlg.Dispose()
    End Sub

#Region "Agregar Controles"

    ''' <summary>
    ''' Adds the product label and its search button at the layout cursor, advancing Y by 15 after
    ''' the label and by 50 after the button so the next control lands below them. With Y at 100,
    ''' the label sits at 100, the button at 115, and the cursor ends at 165.
    ''' </summary>
    Public Sub AgrBuscarProducto()
        lblProducto = New Label
        With lblProducto
            .Location = New Point(X, Y)
            .ForeColor = Color.Black
            Y += 15
            .Size = New System.Drawing.Size(100, 20)
            ' The name must stay lblproducto because btnBuscarProd_Click finds the label by
            ' comparing against this string.
            .Name = "lblproducto"
            .Text = "Producto No Seleccionado"
            .AutoSize = True
        End With
        Me.spcIzq.Panel1.Controls.Add(lblProducto)
        ' The button is created in code, yet btnBuscarProd_Click is bound with Handles; a Handles
        ' clause requires a WithEvents field, and assigning a new object to such a field moves the
        ' handler onto it, so the new button still raises the click handler.
        btnBuscarProd = New System.Windows.Forms.Button
        With btnBuscarProd
            .Enabled = False
            .ForeColor = System.Drawing.Color.Black
            .Enabled = True
            .Location = New System.Drawing.Point(X, Y)
            Y += 50
            .Name = "btnBuscarProd"
            .Text = "Buscar"
            .Size = New System.Drawing.Size(60, 24)
            .TabIndex = 162
            .UseVisualStyleBackColor = True
        End With
        Me.spcIzq.Panel1.Controls.Add(btnBuscarProd)
    End Sub

    ''' <summary>
    ''' The Nothing check keeps a single tree even if this is called again. The tree is placed 25
    ''' pixels below the cursor, spans the panel width and is anchored on all four sides, so it
    ''' stretches with the panel.
    ''' </summary>
    Public Sub SelectorRubros()
        If tvRubros Is Nothing Then
            tvRubros = New TreeView
            With tvRubros
                .CheckBoxes = True
                .BackColor = Color.FromArgb(64, 64, 64)
                .BorderStyle = BorderStyle.None
                .LineColor = Color.White
                .ShowNodeToolTips = True
                .ForeColor = Color.White
                .Font = New Font("Verdana", 9, FontStyle.Regular, GraphicsUnit.Point, 0)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                .Location = New Point(X, Y + 25)
                .Name = "tvRubros"
                .Size = New System.Drawing.Size(spcIzq.Panel1.Width, 250)
                .Nodes.Clear()
                modStock.ClsRubro.ArmarArbolRubros(Me.tvRubros, ClsEnumerados.Instancia.lst_Rubro.OrderBy(Function(r) r.descripcion).ToList, True)
                .Visible = True
                AddHandler tvRubros.AfterCheck, AddressOf tvRubros_AfterCheck
                Y += 25
            End With
            spcIzq.Panel1.Controls.Add(tvRubros)
        End If
    End Sub
    ''' <summary>
    ''' Setting Checked on a child raises AfterCheck again for that child, so one click cascades the
    ''' parent's state through the whole subtree, not just its direct children; checking or
    ''' unchecking a child never changes its parent.
    ''' </summary>
    Private Sub tvRubros_AfterCheck(sender As Object, e As TreeViewEventArgs)
        For Each tn As TreeNode In e.Node.Nodes
            tn.Checked = e.Node.Checked
        Next
    End Sub
#End Region

#Region "Llamada a Métodos"

    ''' <summary>
    ''' As in the report methods below, the first call builds the filters (two dates, the
    ''' conciliation combo and the carry-over balance check) and clears inicializar; each later
    ''' call, made from Aceptar, checks the inputs and runs the report.
    ''' </summary>
    Public Sub BalanceSumasYSaldos()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            CheckConSaldoArrastre(True)
            Me.Text = "Balance de Sumas y Saldos"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            ' Equal dates pass, so a single-day range is allowed; only a Desde date strictly after
            ' Hasta is rejected.
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rptSyS As New RptSumasYSaldos(ClsVariablesSesion.Instancia)

                Dim dlg As New modCuentas.DlgLstCuenta(ClsVariablesSesion.Instancia, Nothing)
                dlg.Text = "Seleccione una o más cuentas, o cancele para listar todas"
                ' lstCtasSel stays Nothing when the dialog is cancelled, which the dialog title
                ' presents to the user as listing all accounts.
                Dim lstCtasSel As List(Of cuenta)
                If dlg.ShowDialog() = DialogResult.OK Then
                    lstCtasSel = dlg.Tag
                End If
                dlg.Dispose()

                rptSyS.CargarDatos(fecha1, fecha2, lstCtasSel, chk.Checked, getConciliado, Nothing, Nothing)
                ReportViewer1.Report = rptSyS
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same filters as BalanceSumasYSaldos, and the account dialog again appears on every
    ''' run, only after the date check has passed.
    ''' </summary>
    Public Sub LibroMayor()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            CheckConSaldoArrastre(True)
            Me.Text = "Libro Mayor"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rptMayor As New RptMayor(ClsVariablesSesion.Instancia)

                Dim dlg As New modCuentas.DlgLstCuenta(ClsVariablesSesion.Instancia, Nothing)
                dlg.Text = "Seleccione una o más cuentas, o cancele para listar todas"
                Dim lstCtasSel As List(Of cuenta)
                If dlg.ShowDialog() = DialogResult.OK Then
                    lstCtasSel = dlg.Tag
                End If
                dlg.Dispose()

                ' Unlike BalanceSumasYSaldos, the conciliation value here is read straight from
                ' the combo text, with "SI" used when the combo is hidden; IIf evaluates both
                ' branches, so cbxConciliados.Text is read in either case.
                rptMayor.CargarDatos(fecha1, fecha2, lstCtasSel, chk.Checked, IIf(cbxConciliados.Visible, cbxConciliados.Text, "SI"), Nothing, False)
                ReportViewer1.Report = rptMayor
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses a checklist of points of sale instead of the conciliation combo, and at least one point
    ''' of sale must be checked.
    ''' </summary>
    Public Sub LibroIvaVentaPtoVta()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Libro Iva Venta por Punto de Venta"
            CheckedListBoxPuntosVenta()
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            ' Or does not short-circuit, so the selected points of sale are read even when the
            ' dates are already wrong, and one message covers both failures; with valid dates and
            ' nothing checked, no report is built.
            If fecha1 > fecha2 Or getPuntosVentaSeleccionados.Count = 0 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta' o NO tiene Puntos de Venta seleccionados para filtrar.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rpt = New RptLibroIVAVentaCross(ClsVariablesSesion.Instancia)
                ' getPuntosVentaSeleccionados is evaluated again here instead of reusing the
                ' result from the check above.
                rpt.CargarDatos(fecha1, fecha2, Nothing, getPuntosVentaSeleccionados)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReporteUtilidadesVentas()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            SelectorRubros()
            Me.Text = "Utilidades por Ventas"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim lstRubro As New List(Of rubro)
                lstRubro = modStock.ClsRubro.getRubrosSeleccionados(tvRubros)

                Dim rptUti As New rptUtilidadPorVentas(ClsVariablesSesion.Instancia)
                ' An empty rubro selection is passed as Nothing instead of an empty list, and the
                ' session's branch is passed as the branch argument.
                rptUti.CargarDatos(fecha1, fecha2, IIf(lstRubro.Count > 0, lstRubro, Nothing), ClsVariablesSesion.Instancia.Sucursal, getConciliado, False)
                ReportViewer1.Report = rptUti
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReporteVentasPorRubro()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            SelectorRubros()
            Me.Text = "Ventas por Rubro"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim lstRubro As New List(Of rubro)
                lstRubro = modStock.ClsRubro.getRubrosSeleccionados(tvRubros)

                Dim rptVta As New rptVentasPorRubros(ClsVariablesSesion.Instancia)
                ' Handles rubros the same way as ReporteUtilidadesVentas: when no rubro is
                ' checked, Nothing is sent.
                rptVta.CargarDatos(fecha1, fecha2, IIf(lstRubro.Count > 0, lstRubro, Nothing), ClsVariablesSesion.Instancia.Sucursal, getConciliado, False)
                ReportViewer1.Report = rptVta
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReportePreVentasProductos()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Pre Ventas Productos"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rpt As New rptPreVentasYProductos(ClsVariablesSesion.Instancia)
                ' Only the id of the current session's branch is sent, so this screen offers no
                ' branch selector.
                rpt.CargarDatos(fecha1, fecha2, ClsVariablesSesion.Instancia.Sucursal.id)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The three public wrappers let reflection reach the private worker by name, and they differ
    ''' only in the two flags: SinImportes passes False and False, May passes True and True, and the
    ''' plain name passes False and True.
    ''' </summary>
    Public Sub ReportePreVentasProductosSinRefinanciacionSinImportes()
        RptPreVentasProductosSinRefinanciacion(False, False)
    End Sub
    Public Sub ReportePreVentasProductosSinRefinanciacionMay()
        RptPreVentasProductosSinRefinanciacion(True, True)
    End Sub
    Public Sub ReportePreVentasProductosSinRefinanciacion()
        RptPreVentasProductosSinRefinanciacion(False, True)
    End Sub
    ''' <summary>
    ''' Serves the three pre-sale wrappers. The first phase adds the dates and a client-category
    ''' checklist, and the second passes both flags unchanged to the report together with the chosen
    ''' categories.
    ''' </summary>
    Private Sub RptPreVentasProductosSinRefinanciacion(mayorista As Boolean, visualizarImprtes As Boolean)
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ClsRep.ListaCategoriasCliente(X, Y, spcIzq.Panel1, 1, "Clientes de Categoría:", False, False)
            Me.Text = "Pre Ventas Refinanciacion Productos"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                ' This local chk hides the form's chk field inside this block. The checklist is
                ' found by name in the left panel, and when it is missing or nothing is checked,
                ' an empty list, not Nothing, is passed on.
                Dim chk As CheckedListBox = ClsRep.getControl(spcIzq.Panel1, "clbClienteCat1", GetType(CheckedListBox))
                Dim lstCatCli As New List(Of cliente_categoria)
                If chk IsNot Nothing AndAlso chk.CheckedItems.Count > 0 Then
                    lstCatCli = chk.CheckedItems.Cast(Of Object).Select(Function(i) CType(i, cliente_categoria)).ToList
                End If

                Dim rpt As New rptPreVentasYProductosSinRefinanciacion(ClsVariablesSesion.Instancia)
                rpt.CargarDatos(fecha1, fecha2, ClsVariablesSesion.Instancia.Sucursal.id, mayorista, visualizarImprtes, lstCatCli, False)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flag pattern as the pre-sale wrappers: SinImportes sends False and False, May sends
    ''' True and True, and the plain name sends False and True.
    ''' </summary>
    Public Sub ReporteVentasProductosSinRefinanciacionSinImportes()
        RptVentasProductosSinRefinanciacion(False, False)
    End Sub
    Public Sub ReporteVentasProductosSinRefinanciacionMay()
        RptVentasProductosSinRefinanciacion(True, True)
    End Sub
    Public Sub ReporteVentasProductosSinRefinanciacion()
        RptVentasProductosSinRefinanciacion(False, True)
    End Sub
    ''' <summary>
    ''' Differs from the pre-sale worker by adding the conciliation combo and by building its report
    ''' without the session object.
    ''' </summary>
    Private Sub RptVentasProductosSinRefinanciacion(mayorista As Boolean, cargarImportes As Boolean)
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            ClsRep.ListaCategoriasCliente(X, Y, spcIzq.Panel1, 1, "Clientes de Categoría:", False, False)
            Me.Text = "Ventas Refinanciacion Productos"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim chk As CheckedListBox = ClsRep.getControl(spcIzq.Panel1, "clbClienteCat1", GetType(CheckedListBox))
                Dim lstCatCli As New List(Of cliente_categoria)
                If chk IsNot Nothing AndAlso chk.CheckedItems.Count > 0 Then
                    lstCatCli = chk.CheckedItems.Cast(Of Object).Select(Function(i) CType(i, cliente_categoria)).ToList
                End If

                Dim rpt As New rptVentasYProductosSinRefinanciacion
                rpt.CargarDatos(fecha1, fecha2, getConciliado, 0, mayorista, cargarImportes, lstCatCli)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReporteRptVentasyKmsPorVendedores()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            Me.Text = "Ventas y kilometrajes por Vendedores"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rpt = New rptVentasYKmsPorVendedores
                rpt.CargarDatos(fecha1, fecha2, getConciliado)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReporteRptPreVentasyKmsPorVendedores()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            Me.Text = "Pre Ventas y kilometrajes por Vendedores"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' This method and ReporteRptPreVentasyKmsPorVendedoresSinImportes share the title
                ' and the filters; the last argument, True here and False there, is their only
                ' difference.
                Dim rpt = New rptPreVentasYKmsPorVendedores
                rpt.CargarDatos(fecha1, fecha2, getConciliado, 0, True)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub ReporteRptPreVentasyKmsPorVendedoresSinImportes()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            ComboConciliados("", "AMBAS")
            Me.Text = "Pre Ventas y kilometrajes por Vendedores"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rpt = New rptPreVentasYKmsPorVendedores
                rpt.CargarDatos(fecha1, fecha2, getConciliado, 0, False)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Has no date filters, only the rubro tree; when no rubro is checked, the report is loaded
    ''' with Nothing as its rubro list.
    ''' </summary>
    Public Sub StockValorizado()
        If inicializar Then
            SelectorRubros()
            Me.Text = "Stock Valorizado"
            inicializar = False
        Else
            Dim lstRubro As New List(Of rubro)
            lstRubro = modStock.ClsRubro.getRubrosSeleccionados(tvRubros)

            Dim rptSValorizado As New rptStockValorizadoGarsania(ClsVariablesSesion.Instancia)
            If lstRubro.Count > 0 Then
                rptSValorizado.CargarDatos(lstRubro, False)
            Else
                rptSValorizado.CargarDatos(Nothing, False)
            End If
            ReportViewer1.Report = rptSValorizado
            ReportViewer1.RefreshReport()
        End If
    End Sub
    Public Sub StockMinimo()
        If inicializar Then
            SelectorRubros()
            Me.Text = "Stock Mínimo"
            inicializar = False
        Else
            Dim lstRubro As New List(Of rubro)
            lstRubro = modStock.ClsRubro.getRubrosSeleccionados(tvRubros)

            Dim rptSValorizado As New rptStockMinimo(ClsVariablesSesion.Instancia)
            ' The report is built but shown only when at least one rubro is checked; otherwise the
            ' viewer keeps whatever it showed before and no message appears.
            If lstRubro.Count > 0 Then
                rptSValorizado.CargarDatos(lstRubro, ClsVariablesSesion.Instancia.Sucursal)
                ReportViewer1.Report = rptSValorizado
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The product comes from btnBuscarProd_Click through producto. The date check runs first, and
    ''' then a missing product stops the report.
    ''' </summary>
    Public Sub MovimientosProductos()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            AgrBuscarProducto()
            Me.Text = "Movimientos de un Producto"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                If producto Is Nothing Then
                    MessageBox.Show("Debe elegir un producto para poder listar los movimientos", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Dim rptMovProd As New rptMovimientosProductos(ClsVariablesSesion.Instancia)
                    rptMovProd.CargarDatos(fecha1, fecha2, producto, Nothing)
                    ReportViewer1.Report = rptMovProd
                    ReportViewer1.RefreshReport()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same filters and checks as MovimientosProductos; only the report class differs.
    ''' </summary>
    Public Sub MovimientosProductosAgr()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            AgrBuscarProducto()
            Me.Text = "Movimientos de un Producto"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                If producto Is Nothing Then
                    MessageBox.Show("Debe elegir un producto para poder listar los movimientos", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Dim rptMovProd As New rptMovimientosProductosAgr(ClsVariablesSesion.Instancia)
                    rptMovProd.CargarDatos(fecha1, fecha2, producto, Nothing)
                    ReportViewer1.Report = rptMovProd
                    ReportViewer1.RefreshReport()
                End If
            End If
        End If
    End Sub
    Public Sub MovimientosProductosDepositoAgr()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            AgrBuscarProducto()
            ComboDepositos(False, False)
            Me.Text = "Movimientos de un Producto"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                If producto Is Nothing Then
                    ' Either filter is enough: with no product, a depósito with a non-zero value
                    ' must be selected. For example, no product and a selected value of 0 shows
                    ' the message and exits, while a product with no depósito runs the report with
                    ' Nothing as the depósito.
                    If cbxDepositos.SelectedItem Is Nothing OrElse cbxDepositos.SelectedValue = 0 Then
                        MessageBox.Show("Debe elegir un producto o un depósito para poder listar los movimientos", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                Dim rptMovProd As New rptMovimientosProductosAgr(ClsVariablesSesion.Instancia)
                rptMovProd.CargarDatos(fecha1, fecha2, producto, cbxDepositos.SelectedItem)
                ReportViewer1.Report = rptMovProd
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub
    Public Sub MovimientosPorFecha()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Movimientos de Productos por Período"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rptRepos As New rptResumenReposiciones
                rptRepos.CargarDatos(fecha1, fecha2)
                ReportViewer1.Report = rptRepos
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The two public entry points share one worker and differ only in the mayoristas flag.
    ''' </summary>
    Public Sub ClientesMorososDistribuidoraBelvitix()
        ClientesMorososBelvitix(False)
    End Sub
    Public Sub ClientesMorososDistribuidoraBelvitixMayorista()
        ClientesMorososBelvitix(True)
    End Sub
    Private Sub ClientesMorososBelvitix(mayoristas As Boolean)
        If inicializar Then
            AgrFiltrosClientesBelvitix()
            Me.Text = "Reporte de Clientes Morosos"
            inicializar = False
        Else
            ' ValidateChildren raises the Validating events of the child controls, and the report
            ' is built only if none of them cancels.
            If ValidateChildren() Then
                Dim rpt As New rptMorososDistribuidoraBelvitix(ClsVariablesSesion.Instancia)
                rpt.CargarDatos(mayoristas, getFiltrosClientesBelvitix)
                ' An empty result keeps the previous report in the viewer and only shows an
                ' information message.
                If rpt.CantidadFilas = 0 Then
                    MessageBox.Show("No hay clientes con deuda con los filtros elegidos.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no filters, so the left panel is collapsed and the report appears as soon as the form
    ''' opens. The flag is cleared first, then btnAceptar_click reflects back into this same method,
    ''' which now takes the second branch; clearing inicializar before that call is what keeps the
    ''' first phase from repeating without end.
    ''' </summary>
    Public Sub RankingIncobrablesDistribuidoraBelvitix()
        If inicializar Then
            Me.spcIzq.Panel1Collapsed = True
            Me.Text = "Reporte de Ranking Incobrables Por Vendedor"
            inicializar = False
            btnAceptar_click(Nothing, Nothing)
        Else
            Dim rpt As New rptRankingIncobrablesPorVendedor(ClsVariablesSesion.Instancia)
            rpt.CargarDatos(False)
            ReportViewer1.Report = rpt
            ReportViewer1.RefreshReport()
        End If
    End Sub
    ''' <summary>
    ''' Same auto-run pattern as the method above, with True passed to CargarDatos instead of False.
    ''' </summary>
    Public Sub RankingIncobrablesDistribuidoraBelvitixMayorista()
        If inicializar Then
            Me.spcIzq.Panel1Collapsed = True
            Me.Text = "Reporte de Ranking Incobrables Por Vendedor"
            inicializar = False
            btnAceptar_click(Nothing, Nothing)
        Else
            Dim rpt As New rptRankingIncobrablesPorVendedor(ClsVariablesSesion.Instancia)
            rpt.CargarDatos(True)
            ReportViewer1.Report = rpt
            ReportViewer1.RefreshReport()
        End If
    End Sub
    Public Sub GastosBancarios()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Reporte de Gastos Bancarios"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Here the dates go to the constructor, and CargarDatos takes no arguments.
                Dim rpt As rptGastosBancarios = New rptGastosBancarios(fecha1, fecha2, ClsVariablesSesion.Instancia)
                rpt.CargarDatos()
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub

    Public Sub ReporteTareaUsuarios()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Desempeño de Usuarios"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' The report object comes from a method on a builder instance, not from a report
                ' constructor followed by CargarDatos.
                Dim rptVisitaCub = New ClsRptTareasBelvitix(ClsVariablesSesion.Instancia).rptTareasBelvitix(fecha1, fecha2)
                ReportViewer1.Report = rptVisitaCub
                ReportViewer1.RefreshReport()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The name starts with rpt rather than Reporte, so the "reporte" prefix rule does not apply:
    ''' NombreFuncion must equal this full name, ignoring case.
    ''' </summary>
    Public Sub rptComisionesParaRevendedores()
        If inicializar Then
            AgrFecha(1, "Desde:")
            AgrFecha(2, "Hasta:")
            Me.Text = "Comsiones para Revendedores"
            inicializar = False
        Else
            CargarFecha1Fecha2(True)
            If fecha1 > fecha2 Then
                MessageBox.Show("La fecha 'Desde' debe ser anterior a la fecha 'Hasta'", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Dim rpt As New rptComisionParaRevendedor
                rpt.CargarDatos(fecha1, fecha2, Nothing)
                ReportViewer1.Report = rpt
                ReportViewer1.RefreshReport()
                ' The zoom is set after RefreshReport, so the viewer shows this report at 130
                ' percent.
                ReportViewer1.ZoomPercent = 130
            End If
        End If
    End Sub

#End Region

End Class
