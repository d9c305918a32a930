' Prints stock labels for branch-management grids. Handlers collect producto_stk records from the
' current replenishment remito, from a grouped remito line, or from the selected movement rows.
' They then send the records to the Zebra printer helper as either ID labels or code labels. Each
' pair of buttons shares one handler, which chooses the label kind by comparing the sender's Name.
' The remito-level handler also reads a printer-type parameter to choose between a direct printing
' route and the confirm-then-print route.
Imports modEntities
Imports DOCKING22032020
Imports Telerik.WinControls.UI
Imports System.Windows.Forms
Imports System.Data.Common
Imports Telerik.WinControls.Data
Imports Telerik.Data.Expressions
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Telerik.Charting
Imports Telerik.WinControls
Imports modEstilos
Imports modStock
Imports modFunciones
Imports System.Media
Imports Telerik.WinControls.Export
Imports modImagenes
Imports modVentas
Imports modTesoreria
Imports modCompras
Imports modCuentas
Imports modRecursos
Imports UC_FechaAmigable

Partial Public Class FrmGestionSucursal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the product count and asks for confirmation, then sends the whole list to the printer
    ''' helper in a single call.
    ''' </summary>
    Private Sub ImprimirEtiquetasIDS(lstPS As List(Of producto_stk))
        If MessageBox.Show("¿Desea imprmir las etiquetas de los IDs de " & lstPS.Count & " Productos Seleccionados?", "Imprimir Etiquetas", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            ClsZebraPrinter.ImprimirEtiquetaBelvitixIds(lstPS)
        End If
    End Sub
    Private Sub ImprimirEtiquetasCodigo(lstPS As List(Of producto_stk))
        If MessageBox.Show("¿Desea imprmir las etiquetas de los CODIGOS de " & lstPS.Count & " Productos Seleccionados?", "Imprimir Etiquetas", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            ' Code labels go out one call per product, each passing 1 as the second argument, so
            ' three selected products make three printer calls.
            For Each ps In lstPS
                ClsZebraPrinter.ImprimirEtiquetaBelvitix(ps, 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shared by both remito buttons. Nothing happens unless dgvReposiciones has a current row,
    ''' whose bound remito is used to look up its stock records.
    ''' </summary>
    Private Sub btnReposicionImprimirEtiquetasIDs_Click(sender As Object, e As EventArgs) Handles btnReposicionImprimirEtiquetasIDs.Click, btnReposicionImprimirEtiquetas.Click
        Dim lstPStk As New List(Of producto_stk)
        If dgvReposiciones.CurrentRow IsNot Nothing Then
            lstPStk = Cls.BuscarProductosStockRemito(dgvReposiciones.CurrentRow.DataBoundItem)
            Dim tipoImprsComand As String = parametro.GetValor("TIPOS DE IMPRESORA COMANDERA")
            ' With the parameter equal to "COMUN", both buttons make the same ImprimirEtiquetas
            ' call, passing the type string and skipping the confirmation dialog. Any other value
            ' uses the confirm-then-print methods.
            If tipoImprsComand = "COMUN" Then
                ' An empty saved label printer setting triggers printer configuration before
                ' anything is sent to print.
                If My.Settings.ImpresoraEtiqueta = "" Then
                    ClsZebraPrinter.configurarImpresora("ImpresoraEtiqueta")
                End If
                If lstPStk.Count > 0 Then
                    ' Because sender is typed Object, its name member is resolved late-bound at
                    ' run time.
                    If sender.name = btnReposicionImprimirEtiquetasIDs.Name Then
                        ClsZebraPrinter.ImprimirEtiquetas(tipoImprsComand, lstPStk)
                    ElseIf sender.name = btnReposicionImprimirEtiquetas.Name Then
                        ClsZebraPrinter.ImprimirEtiquetas(tipoImprsComand, lstPStk)
                    End If
                End If
            Else
                If lstPStk.Count > 0 Then
                    If sender.name = btnReposicionImprimirEtiquetasIDs.Name Then
                        ImprimirEtiquetasIDS(lstPStk)
                    ElseIf sender.name = btnReposicionImprimirEtiquetas.Name Then
                        ImprimirEtiquetasCodigo(lstPStk)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnReposicionLineaImprimirEtiquetaID_Click(sender As Object, e As EventArgs) Handles btnReposicionLineaImprimirEtiquetaID.Click, btnReposicionLineaImprimirEtiqueta.Click
        If dgvRemitoLineaRepoAgrupado.CurrentRow IsNot Nothing Then
            Dim lstPStk As New List(Of producto_stk)
            ' Combines the id of the remito in the current dgvReposiciones row with the
            ' producto_id of the selected grouped line, so only that product's stock records from
            ' that remito are printed.
            lstPStk = Cls.BuscarProductosStockRemitoLineaAgrupado(CType(dgvReposiciones.CurrentRow.DataBoundItem, remito).id, CType(dgvRemitoLineaRepoAgrupado.CurrentRow.DataBoundItem, remitoLineaViewModel).producto_id)
            If lstPStk.Count > 0 Then
                If sender.name = btnReposicionLineaImprimirEtiquetaID.Name Then
                    ImprimirEtiquetasIDS(lstPStk)
                ElseIf sender.name = btnReposicionLineaImprimirEtiqueta.Name Then
                    ImprimirEtiquetasCodigo(lstPStk)
                End If
            End If
        End If
    End Sub


    Private Sub BtnRemitoRepoMovimientosImprimirIDS_Click(sender As Object, e As EventArgs) Handles btnRemitoRepoMovimientosImprimirIDS.Click, btnRemitoRepoMovimientosImprimirEtiqueta.Click
        Dim lstIDS As New List(Of Integer)
        ' Gathers the producto_stk_id of every selected movement row in selection order, keeping
        ' any repeated ids.
        For Each selRw As Object In dgvRemitoMovimientoRepo.SelectedRows
            lstIDS.Add(CType(selRw.DataBoundItem, remitoLineaViewModel).producto_stk_id)
        Next


        Dim lstPstkS As New List(Of producto_stk)
        lstPstkS = Cls.BuscarProductosStk(lstIDS)
        ' Printing and its confirmation run only when the lookup returns at least one record.
        If lstPstkS.Count > 0 Then
            If sender.name = btnRemitoRepoMovimientosImprimirIDS.Name Then
                ImprimirEtiquetasIDS(lstPstkS)
            ElseIf sender.Name = btnRemitoRepoMovimientosImprimirEtiqueta.Name Then
                ImprimirEtiquetasCodigo(lstPstkS)
            End If
        End If
    End Sub
    Private Sub btnConfigurarImpresora_Click(sender As Object, e As EventArgs) Handles btnConfigurarImpresora.Click
        ' Lets the user choose or change the printer stored under the ImpresoraEtiqueta setting,
        ' which the COMUN route checks before printing.
        ClsZebraPrinter.configurarImpresora("ImpresoraEtiqueta")
    End Sub

    Private Sub tsmiCategorias_Click(sender As Object, e As EventArgs)
        Dim selCatMenu = DirectCast(sender, ToolStripMenuItem)
        ' Flips the clicked menu item's check mark on each click and leaves all other items
        ' unchanged.
        selCatMenu.Checked = Not selCatMenu.Checked
    End Sub
End Class
