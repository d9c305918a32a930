' Shows the selected customer and runs the grid events of the customer invoice form, working on
' the shared invoice state in Cls.Factura and Cls.FacturaLinea. A blocked customer is dropped from
' a sale before the customer button is validated again. The payment grid shows its due-date column
' only when the current payment has a first due date. Double-clicking a combo line, or pressing
' the combo detail button, opens its combo detail. GetTipoNumericoFacturaLinea reads system
' parameters to decide whether a line quantity may be decimal.
Imports System.ComponentModel
Imports modEntidad
Imports modEntities
Imports modFunciones
Imports modStock
Imports modTarjeta
Imports modTesoreria
Imports modVentas
Imports modWebServices
Imports Telerik.WinControls.UI

Partial Public Class FrmFacturaCliente
    Inherits Form

    Private Sub MostrarDatosCliente()
        btnModificarCliente.Enabled = Cls.Factura.Cliente.id > 0
        ' Only "VENTA" invoices drop a blocked customer; the entity id, entity and customer are
        ' all cleared together so none is left pointing at the blocked customer.
        If Cls.Factura.Cliente.id > 0 AndAlso Cls.Factura.tipo_factura = "VENTA" AndAlso ClsCliente.EstaBloqueado(Cls.Factura.Cliente) Then
            Cls.Factura.entidad_id = 0
            Cls.Factura.Entidad = Nothing
            Cls.Factura.Cliente = Nothing
            btnModificarCliente.Enabled = False
        End If
        ' Runs the validating handler with a fresh CancelEventArgs, so the button's validation
        ' runs on the final state, even after the customer is cleared.
        btnModificarCliente_Validating(btnModificarCliente, New CancelEventArgs)
    End Sub

    Private Sub FrmFacturaCliente_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If (cerrarPantalla) Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvPago_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvPago.DataBindingComplete
        If dgvPago.SelectedRows.Count = 1 Then
            ' A first due date equal to the DateTime default counts as "no due date", so the
            ' column is hidden.
            If CType(dgvPago.CurrentRow.DataBoundItem, pago).v_PrimerVencimiento = dbCOLUMNS.getDefaultValue(GetType(DateTime)) Then
                colVto.Visible = False
            Else
                colVto.Visible = True
            End If

        End If
    End Sub

    Private Sub dgvPago_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvPago.CurrentCellChanged
        ' As for the lines: under Mono the payments a binding makes, or a reset of it makes again, raise no RowsAdded.
        If dgvPago.RowCount > 0 Then dgvPago_RowsAdded(dgvPago, Nothing)
    End Sub

    Private Sub dgvLineas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLineas.CellDoubleClick
        If dgvLineas.SelectedRows.Count = 1 AndAlso dgvLineas.CurrentRow.DataBoundItem IsNot Nothing Then
            If Cls.FacturaLinea.v_EsCombo Then
                Dim frm As AboutCombo
                frm = New AboutCombo(ClsVariablesSesion.Instancia, Cls.FacturaLinea.Producto_stk.Combo)
                frm.Show()
            End If
        End If
    End Sub

    Private Sub btnDetalleCombo_Click(sender As Object, e As EventArgs) Handles btnDetalleCombo.Click
        ' Passing Nothing works because the handler reads only the grid and Cls.FacturaLinea,
        ' never sender or e.
        dgvLineas_CellDoubleClick(Nothing, Nothing)
    End Sub

    Private Function GetTipoNumericoFacturaLinea(Optional ByVal fl As factura_linea = Nothing) As String
        If fl Is Nothing Then fl = Cls.FacturaLinea
        Dim v_Param As String
        ' CInt needs this parameter to hold a number; its default "0" keeps decimals off.
        v_Param = parametro.GetValor("USA DECIMALES CONCEPTO", "0", "1 = Permite indicar la cantidad en decimales de un concepto en la factura. 0 = No permite cantidad en decimales")

        Dim v_TipoNumerico As String = "I"
        ' With the parameter at "1", a service line whose id differs from the deposit service's id
        ' gets "D"; a line that is not a stock product also gets "D" when decimals are set to
        ' "SI".
        If (fl.servicio_id > 0 And fl.servicio_id <> Cls.ServicioSenia.id AndAlso CInt(v_Param) > 0) OrElse (Not fl.Producto.es_producto_stk AndAlso parametro.GetValor("PRODUCTO CANTIDAD CON DECIMALES", "NO", "SI: si es sistema maneja cantidades de productos con decimales, NO: si solo maneja cantidades entera").Equals("SI")) Then
            v_TipoNumerico = "D"
        End If
        Return v_TipoNumerico
    End Function

End Class
