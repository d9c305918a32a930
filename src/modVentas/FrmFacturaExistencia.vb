Imports modEntities
Imports modFunciones

Namespace Global.modVentas

    ''' <summary>
    ''' A wholesale invoice from the stock on hand: the products with units in stock in a depot of
    ''' the branch, each with how many there are and its price (with VAT, where asked); the
    ''' quantities asked of each become that many units on the invoice (the earliest in stock
    ''' first), paid at once or on current account in instalments. Guardar records it as any sale
    ''' (ClsFacturaVta.PersistirFacturaVenta) and closes with OK.
    ''' </summary>
    Public Class FrmFacturaExistencia
        Inherits Form

        ''' <summary>
        ''' Each change of depot reloads the stock list and replaces the grid's contents, so
        ''' quantities already typed for another depot are dropped.
        ''' </summary>
        Friend WithEvents cbxDeposito As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200, .DisplayMember = "nombre"}
        ''' <summary>
        ''' The grid is bound to existencias through a BindingSource, so edits to Precio and
        ''' Cantidad are written straight back to the Existencia objects.
        ''' </summary>
        Friend WithEvents dgvProductos As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                                .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents cbxFormaPago As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200, .DisplayMember = "nombre"}
        ''' <summary>
        ''' Read only when the chosen payment method is of type "CTA CTE"; otherwise the instalment
        ''' count is ignored.
        ''' </summary>
        Friend WithEvents nudCuotas As New NumericUpDown With {.Minimum = 1, .Maximum = 60, .Value = 1, .Width = 50}
        Friend WithEvents lblTotal As New Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
        Friend WithEvents btnGuardar As New Button With {.Text = "Guardar", .AutoSize = True}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .AutoSize = True, .DialogResult = DialogResult.Cancel}

        Private ReadOnly tipoFactura As String
        Private ReadOnly conciliado As Boolean
        Private ReadOnly precioConIva As Boolean
        Private ReadOnly entidad As entidad

        ''' <summary>A product in stock in the depot: how many units, its price, and how many are asked.</summary>
        Public Class Existencia
            ''' <summary>
            ''' Producto_id, Producto, Stock and Precio are filled by the column aliases of the
            ''' stock query; Cantidad is not in the query, so it starts at 0 until typed in the
            ''' grid.
            ''' </summary>
            Public Property producto_id As Integer
            Public Property Producto As String
            Public Property Stock As Integer
            Public Property Precio As Decimal
            Public Property Cantidad As Integer
        End Class

        ''' <summary>
        ''' Replaced on each depot change; MostrarTotal and btnGuardar_Click both read the current
        ''' list.
        ''' </summary>
        Private existencias As New List(Of Existencia)

        ''' <summary>
        ''' tipoFactura: the kind of document ("FACTURA", a sale); conciliado: a real sale (else a
        ''' test one); precioConIva: the prices shown and typed include the VAT; ent: the client.
        ''' </summary>
        Public Sub New(tipoFactura As String, conciliado As Boolean, precioConIva As Boolean, ent As entidad, esDialogo As Boolean, factura As factura, observacion As String, soloLectura As Boolean)
            Me.tipoFactura = tipoFactura
            Me.conciliado = conciliado
            Me.precioConIva = precioConIva
            Me.entidad = ent
            Text = "Factura mayorista" & If(conciliado, "", " (prueba)")
            Size = New Size(760, 460)
            StartPosition = FormStartPosition.CenterParent
            ' Each tuple gives the column name, its fill weight and whether it is read-only. The
            ' name is also the DataPropertyName, so it must match an Existencia property. Only
            ' Precio and Cantidad can be edited.
            For Each c In {("Producto", 50, True), ("Stock", 15, True), ("Precio", 15, False), ("Cantidad", 15, False)}
                dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.Name = c.Item1, .HeaderText = If(c.Item1 = "Precio" AndAlso precioConIva, "Precio (con IVA)", c.Item1),
                                                                         .DataPropertyName = c.Item1, .FillWeight = c.Item2, .ReadOnly = c.Item3})
            Next
            Dim arriba As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            arriba.Controls.AddRange({New Label With {.Text = "Depósito", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, cbxDeposito})
            Dim pie As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
            pie.Controls.AddRange({New Label With {.Text = "Forma de pago", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, cbxFormaPago,
                                   New Label With {.Text = "Cuotas", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, nudCuotas, lblTotal, btnGuardar, btnCancelar})
            ' Controls dock in reverse order of addition, so the grid, added first, is docked last
            ' and fills whatever the top and bottom panels leave.
            Controls.AddRange({dgvProductos, arriba, pie})
            CancelButton = btnCancelar
        End Sub

        Private Sub FrmFacturaExistencia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' Assigning DataSource selects the first depot in the list, which raises
            ' SelectedIndexChanged and loads its stock. Depots of type RESERVADO are left out.
            cbxFormaPago.DataSource = ClsEnumerados.Instancia.Formas_Pago.FindAll(Function(f) f.tipo = "EFECTIVO" OrElse (f.tipo = "CTA CTE" AndAlso f.aplicable = "CLIENTE"))
            cbxDeposito.DataSource = ClsEnumerados.Instancia.lst_DepositoSucursal.FindAll(Function(d) d.tipo <> "RESERVADO")
        End Sub

        Private Sub cbxDeposito_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDeposito.SelectedIndexChanged
            Dim dep = TryCast(cbxDeposito.SelectedItem, deposito)
            If dep Is Nothing Then Return
            ' A unit counts as in the depot when its latest movement, ordered by fechahora and
            ' then id, is an INGRESO into that depot. The product deposito_id * (estado =
            ' 'INGRESO') yields 0 for any other state, so such a unit never matches a positive
            ' depot id. For example, 3 units priced 100, 100 and 120 give Stock 3 and Precio 120.
            existencias = ClsDatos.Lista(Of Existencia)("SELECT u.producto_id, p.descripcion AS Producto, COUNT(*) AS Stock, MAX(u.precio) AS Precio FROM producto_stk u JOIN producto p ON p.id = u.producto_id" &
                                                       " WHERE (SELECT m.deposito_id * (m.estado = 'INGRESO') FROM movimiento m WHERE m.producto_stk_id = u.id ORDER BY m.fechahora DESC, m.id DESC LIMIT 1) = @p0" &
                                                       " GROUP BY u.producto_id, p.descripcion ORDER BY p.descripcion", ClsVariablesSesion.Instancia.getConn, dep.id)
            ' Grosses the shown price up for display, e.g. 100 becomes 121.00 on a real sale; on a
            ' test sale the rate is 0, so the price is unchanged.
            If precioConIva Then existencias.ForEach(Sub(x) x.Precio = Math.Round(x.Precio * (1 + Iva / 100), 2))
            dgvProductos.DataSource = New BindingSource With {.DataSource = existencias}
            MostrarTotal()
        End Sub

        ''' <summary>The VAT rate of the lines: 21% on a real sale, none on a test one.</summary>
        Private ReadOnly Property Iva As Decimal
            Get
                Return If(conciliado, 21D, 0D)
            End Get
        End Property

        Private Sub dgvProductos_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProductos.CellEndEdit
            MostrarTotal()
        End Sub

        Private Sub MostrarTotal()
            ' The total always includes VAT. A price typed with VAT is summed as it is; a net
            ' price is grossed up and rounded per unit first, so 3 units at 100 net give 3 ×
            ' 121.00 = 363.00. The result is formatted in the current culture's currency.
            lblTotal.Text = "Total: " & existencias.Sum(Function(x) x.Cantidad * If(precioConIva, x.Precio, Math.Round(x.Precio * (1 + Iva / 100), 2))).ToString("C2")
        End Sub

        Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
            ' Commits a cell still in edit mode, so the last quantity typed is counted below.
            dgvProductos.EndEdit()
            Dim pedidos = existencias.Where(Function(x) x.Cantidad > 0).ToList
            If pedidos.Count = 0 Then
                MessageBox.Show("Indique la cantidad de algún producto.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' Compares against the Stock count read when the depot was selected.
            If pedidos.Exists(Function(x) x.Cantidad > x.Stock) Then
                MessageBox.Show("No hay stock suficiente de " & pedidos.First(Function(x) x.Cantidad > x.Stock).Producto & ".", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Dim sesion = ClsVariablesSesion.Instancia
            Dim ptoVta = ClsEnumerados.Instancia.PtoVtaFacturacion
            If ptoVta Is Nothing Then
                MessageBox.Show("La sucursal no tiene un punto de venta para esta factura.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Dim dep = CType(cbxDeposito.SelectedItem, deposito)
            Dim cls As New Global.base.ClsFacturaVta
            With cls.Factura
                .tipo_factura = "VENTA"
                ' Uses the first document type that getTipoDeFactura returns for the company's and
                ' the client's VAT conditions.
                .tipo = factura.getTipoDeFactura(sesion.Empresa.condicion_iva, entidad.iva).First
                .entidad_id = entidad.id
                .Entidad = entidad
                .sucursal_id = sesion.Sucursal.id
                .usuario_id = sesion.Usuario.id
                .Pto_vta = ptoVta
                .conciliado = conciliado
                .fecha = ClsMain.FechaHoy
                ' The point of sale is padded to 4 digits and the value from ReturnLastNro to 8,
                ' e.g. point 3 and 125 give "0003-00000125".
                .nro_factura = FuncUtiles.CerosAIzq(CStr(ptoVta.nro), 4, "0") & "-" & FuncUtiles.CerosAIzq(CStr(.ReturnLastNro(sesion.Sucursal.id, .tipo, conciliado, ptoVta.id)), 8, "0")
                For Each x In pedidos
                    ' Converts a gross price back to net, e.g. 121.00 / 1.21 = 100.00; rounding
                    ' can move the result by a cent.
                    Dim neto = If(precioConIva, Math.Round(x.Precio / (1 + Iva / 100), 2), x.Precio)
                    ' Each unit returned for the product, depot and requested count becomes its
                    ' own invoice line with quantity 1, tied to that stock unit.
                    For Each u In producto_stk.BuscarListaProductoEnStockDeposito(x.producto_id, dep.id, x.Cantidad)
                        .lst_FacturaLinea.Add(New factura_linea With {.producto_stk_id = u.id, .Producto_stk = u, .producto_id = u.producto_id, .cantidad = 1, .precio = neto,
                                                                      .iva = Iva, .descripcion = x.Producto, .deposito_id = dep.id, .moneda_id = 1, .EstadoFila = "N"})
                    Next
                Next
                Dim fp = CType(cbxFormaPago.SelectedItem, forma_pago)
                ' v_TotalFactura is read after all the lines are added, so a single payment covers
                ' the whole invoice.
                Dim pg As New pago With {.forma_pago_id = fp.id, .importe = cls.Factura.v_TotalFactura}
                If fp.tipo = "CTA CTE" Then
                    ' In ClsVentaContable.VentaContable, a CTA CTE payment with PagoCtaCte becomes
                    ' this many ledger lines, one month apart, starting from this due date.
                    pg.PagoCtaCte.cuotas = CInt(nudCuotas.Value)
                    pg.PagoCtaCte.vencimiento = cls.get_LastDay()
                End If
                .lst_Pago.Add(pg)
            End With
            Dim ok As Boolean = False
            ' The transaction is opened before saving. Any exception rolls all of it back, shows
            ' the message and leaves the form open for another try.
            cls.IniciarTrn()
            Try
                cls.PersistirFacturaVenta(False, False)
                cls.gettrn.Commit()
                ok = True
            Catch ex As Exception
                cls.gettrn.Rollback()
                MessageBox.Show("No se pudo guardar la factura." & vbNewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Only after a commit is the saved invoice put in Tag for the caller, and setting
            ' DialogResult to OK closes the modal dialog.
            If ok Then
                Tag = cls.Factura
                DialogResult = DialogResult.OK
            End If
        End Sub

    End Class

End Namespace
