Imports modEntities

''' <summary>
''' La liquidacion de una orden de pago: se paga su importe con una forma de pago de proveedores.
''' El asiento lleva el importe al debe de la cuenta de ordenes a liquidar y al haber de la cuenta
''' de la forma de pago; la orden queda con esa forma de pago.
''' </summary>
Public Class FrmLiquidacionOrden
    Inherits Form

    Private ReadOnly Sesion As ClsVariablesSesion
    Private ReadOnly OrdenPago As orden_pago

    Friend WithEvents lblOrden As New Label With {.Dock = DockStyle.Top, .Height = 60, .Padding = New Padding(6)}
    Friend WithEvents cbxFormaPago As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' The buttons sit at fixed points inside the 360x128 client area set in the constructor.
    ''' </summary>
    Friend WithEvents btnLiquidar As New Button With {.Text = "Liquidar", .Location = New Point(190, 96), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Location = New Point(275, 96), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right,
                                                      .DialogResult = DialogResult.Cancel}

    Public Sub New(sesion As ClsVariablesSesion, orden As orden_pago)
        Me.Sesion = sesion
        OrdenPago = orden
        Text = "Liquidación de la orden de pago"
        ClientSize = New Size(360, 128)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        lblOrden.Text = "Orden Nro. " & orden.nro_orden & " - " & orden.Proveedor.v_ProveedorAyN & vbNewLine & "Total: " & String.Format("{0:C2}", orden.importe) & vbNewLine & "Forma de pago:"
        cbxFormaPago.DisplayMember = "nombre"
        ' Only methods whose aplicable text contains PROVEEDOR in any letter case, and whose tipo
        ' is not ANTICIPO, are offered.
        cbxFormaPago.DataSource = ClsEnumerados.Instancia.Formas_Pago.Where(Function(fp) fp.aplicable.ToUpper.Contains("PROVEEDOR") AndAlso fp.tipo <> "ANTICIPO").ToList
        ' Docked controls are laid out from the last one added, so lblOrden takes the top edge and
        ' the combo sits just below it.
        Controls.AddRange({btnLiquidar, btnCancelar, cbxFormaPago, lblOrden})
        CancelButton = btnCancelar
    End Sub

    Private Sub btnLiquidar_Click(sender As Object, e As EventArgs) Handles btnLiquidar.Click
        Dim fp = CType(cbxFormaPago.SelectedItem, forma_pago)
        ' The process record, the ledger entry and the order update all share this transaction and
        ' are committed together.
        Sesion.IniciarTrn()
        Try
            Dim prc As New proceso("LIQUIDACION ORDEN DE PAGO", OrdenPago.nro_orden, ClsMain.FechaHoy, "Liquidación de la orden de pago " & OrdenPago.nro_orden & " con " & fp.nombre)
            ' The process is inserted first because both ledger lines carry its id.
            prc.Insert(Sesion.getConn, Sesion.getTrn)
            ' The two lines balance. For an order of 1500, 1500 goes to the debit of
            ' CuentaALiquidar and 1500 to the credit of the method's account.
            Dim asiento As New List(Of libro_diario) From {
                New libro_diario With {.cuenta_id = orden_pago.CuentaALiquidar, .debe = OrdenPago.importe},
                New libro_diario With {.cuenta_id = fp.cuenta_id, .haber = OrdenPago.importe, .forma_pago_id = fp.id}}
            ' Both lines share the provider's entity, the order number as their voucher, today's
            ' date, the method's currency and the branch of the session, and are marked
            ' conciliado.
            For Each l In asiento
                l.proceso_id = prc.id
                l.entidad_id = OrdenPago.Proveedor.entidad_id
                l.comprobante = OrdenPago.nro_orden
                l.vencimiento = ClsMain.FechaHoy
                l.moneda_id = fp.moneda_id
                l.sucursal_id = Sesion.Sucursal.id
                l.conciliado = True
            Next
            libro_diario.AsientoContable(asiento, Sesion.getConn, Sesion.getTrn)
            ' The order takes the method only inside the same transaction, so a failed entry
            ' leaves the order unchanged.
            OrdenPago.forma_pago_id = fp.id
            OrdenPago.Update(Sesion.getConn, Sesion.getTrn)
            Sesion.getTrn.Commit()
            DialogResult = DialogResult.OK
        Catch ex As Exception
            ' After a rollback the form stays open, so another payment method can be tried.
            Sesion.getTrn.Rollback()
            MessageBox.Show("No se pudo liquidar la orden." & vbNewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
