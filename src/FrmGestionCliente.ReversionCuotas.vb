' Event handlers and helpers for the client management form. Voiding an invoice can prompt for a
' return warehouse. Selected debited installments of the chosen invoice can be reverted inside one
' transaction, after which the form's invoice is refreshed and the grid's selection logic runs
' again. A receipt or invoice can be located by setting both date pickers to its date, rerunning
' the search and selecting the grid row with the same id.
Imports modFunciones
Imports modEstilos
Imports modEntities
Imports MySql.Data.MySqlClient
Imports modTarjeta
Imports System.Data.SqlClient
Imports modReportes
Imports modWebServices
Imports modPermisos
Imports modVentas
Imports modCompras
Imports modCuentas
Imports modComunicacion

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when the warehouse dialog is cancelled. For a "NOTA DE CREDITO" invoice
    ''' it returns True without prompting and leaves depAdicional unchanged.
    ''' </summary>
    Private Function anularFacSinOTAsociada(ByRef depAdicional As deposito, ordenEntregaAsociada As Boolean, lstDeposito As List(Of deposito), ByVal ClsFac As ClsFacturaVta) As Boolean
        If ClsFac.Factura.tipo_factura <> "NOTA DE CREDITO" Then
            If ordenEntregaAsociada Then
                Dim frmFecha As New FrmIngresar("Ingrese el depósito de devolución de la mercadería.", "Depósito", lstDeposito, "id", "v_NombreDesc")
                If frmFecha.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' depAdicional is ByRef, so the warehouse chosen in the dialog, read from its
                    ' Tag, reaches the caller.
                    depAdicional = CType(frmFecha.Tag, deposito)
                Else
                    Return False
                End If
            Else
                Dim frmFecha As New FrmIngresar("Ingrese el depósito de devolución de la mercadería.", "Depósito", lstDeposito, "id", "v_NombreDesc")
                If frmFecha.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    depAdicional = CType(frmFecha.Tag, deposito)
                Else
                    Return False
                End If
            End If
        End If
        Return True
    End Function


    Private Sub btnRevertirCuotas_Click(sender As Object, e As EventArgs) Handles btnRevertirCuotas.Click
        ' Continues only if the selected invoice passes VerificarFacturaSinCambios and the user
        ' holds the "REVERTIR CUOTA DEBITADA" permission. Otherwise nothing happens and no message
        ' is shown.
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem()) Then
            If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "REVERTIR CUOTA DEBITADA") Then
                Dim lstRev As New List(Of libro_diario)

                Dim clsFac As New ClsFacturaVta
                clsFac.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
                ' Builds one row per installment: the first entry's voucher and installment
                ' number, the absolute sum of the amounts, and the grouped entries in Objeto. For
                ' example, entries of -100 and -50 for installment 3 give a Total of 150.
                Dim lstAgr = (From fila In clsFac.Factura.vLstLibroDiarioCuotasDebitadas
                              Group By fila.cuota Into Group
                              Select NroComprobante = Group.First.comprobante, Cuota = Group.First.cuota, Total = Math.Abs(Group.Sum(Function(x) x.v_Importe)), Objeto = Group.ToList).ToList

                Dim itemA As New FrmGrillaConBuscador(DirectCast(lstAgr, IList), "Cuotas a Revertir", False, True)
                ClsEstilo.AplicarEstilo(itemA, ClsVariablesSesion.Instancia)

                If itemA.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The dialog's Tag is enumerated late-bound as collections of entries. Each id
                    ' is matched again in vLstLibroDiarioCuotasDebitadas, so lstRev holds the
                    ' invoice's own entry objects.
                    For Each l In itemA.Tag
                        For Each d In l
                            lstRev.AddRange(clsFac.Factura.vLstLibroDiarioCuotasDebitadas.FindAll(Function(x) x.id = d.id))
                        Next
                    Next

                    Dim flagGuardar As Boolean
                    flagGuardar = False
                    ' Any exception rolls back and shows its message. flagGuardar stays False, so
                    ' the success message and refresh are skipped.
                    clsFac.IniciarTrn()
                    Try
                        clsFac.RevertirCuotasDebitadas(lstRev)
                        clsFac.gettrn.Commit()
                        flagGuardar = True
                    Catch ex As Exception
                        clsFac.gettrn.Rollback()
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try

                    If flagGuardar Then
                        MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR, "Éxito!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Refreshes the form-level ClsFacVta invoice, not the local clsFac. The
                        ' selection handler is then called directly with Nothing arguments.
                        ClsFacVta.Factura.Refresh()
                        dgvFacturas_SelectionChanged(Nothing, Nothing)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cbxTipoEstdoCuenta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxTipoEstdoCuenta.SelectedIndexChanged
        ' The company selector and its label are hidden only for "Version Nueva" and shown for
        ' every other choice.
        If cbxTipoEstdoCuenta.SelectedItem = "Version Nueva" Then
            cbxEmpresa.Visible = False
            lblEmpresa.Visible = False
        Else
            cbxEmpresa.Visible = True
            lblEmpresa.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Setting both pickers to the receipt's timestamp before the search limits the results to that
    ''' moment's range. The matching row is then selected.
    ''' </summary>
    Private Sub UbicarObjetoRecibo(unRecibo As recibo)
        dtpDesdeRecibo.Value = unRecibo.fechahora
        dtpHastaRecibo.Value = unRecibo.fechahora

        btnBuscarRecibo_Click(Nothing, Nothing)

        ' Clears the existing selection first, so if no row has the receipt's id, nothing stays
        ' selected.
        For Each Fila As DataGridViewRow In dgvRecibos.SelectedRows
            Fila.Selected = False
        Next
        For Each Fila As DataGridViewRow In dgvRecibos.Rows
            If CType(Fila.DataBoundItem, recibo).id = unRecibo.id Then
                Fila.Selected = True
                Return
            End If
        Next
    End Sub

    Public Sub UbicarFactura(unaFactura As factura)
        dtpDesdeVenta.Value = unaFactura.fecha
        dtpHastaVenta.Value = unaFactura.fecha

        ' Runs the btnBuscarCompra_Click handler after setting the sale date range, so dgvFacturas
        ' holds that day's invoices. The first row whose id matches is then selected.
        btnBuscarCompra_Click(Nothing, Nothing)

        For Each Fila As DataGridViewRow In dgvFacturas.SelectedRows
            Fila.Selected = False
        Next
        For Each Fila As DataGridViewRow In dgvFacturas.Rows
            If CType(Fila.DataBoundItem, factura).id = unaFactura.id Then
                Fila.Selected = True
                Return
            End If
        Next
    End Sub

End Class
