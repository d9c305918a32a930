Imports modEntities

Public Class InventarioDepositoTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Types the code, then raises the form's KeyPress handler with a carriage return, the key that
    ''' ends a scanned code.
    ''' </summary>
    Private Shared Sub Escanear(frm As FrmInventarioDeposito, codigo As String)
        frm.txtCodigo.Text = codigo
        Manejar(frm, "txtCodigo_KeyPress", frm.txtCodigo, New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    <Fact>
    Public Sub LosCodigosCuentanUnidadesYConfirmarGuardaElConteoConSusDiferencias()
        ' The main window asks for the depot to count.
        Dim deposito As Action(Of Form) = Sub(f)
                                              Dim dlg = CType(f, modStock.DlgDeposito)
                                              ' Depot 11005 is picked here, and the queries after
                                              ' the Using block filter on that same deposito_id.
                                              Elegir(Of deposito)(dlg.dgvDepositos, Function(d) d.id = 11005)
                                              dlg.DialogResult = DialogResult.OK
                                          End Sub
        Dim motivo As Action(Of Form) = Sub(f)
                                            Dim dif = CType(f, modStock.FrmInventarioDiferencias)
                                            ' A single difference row of -1 with the motive ROTURA
                                            ' is added; it comes back below as "11003:-1.000
                                            ' ROTURA".
                                            dif.dgvDiferencias.Rows.Add(-1D, "ROTURA")
                                            dif.DialogResult = DialogResult.OK
                                        End Sub
        ' The pot's differences; then: save? yes; saved.
        Using principal As New FrmPrincipal, dlg As New Dialogos(deposito, motivo, DialogResult.Yes, DialogResult.OK)
            principal.Show()
            principal.mnuInventarioDeposito.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmInventarioDeposito).Single
            Assert.Equal("Inventario Depósito DEPOSITO INVENTARIO Depósito de control", frm.lblTitulo.Text)
            ' The system total, read before any scan, is the sum of the system quantities saved
            ' later: 3 + 2 = 5.
            Assert.Equal("5", frm.lblTotSistema.Text)
            Escanear(frm, "7791100110035")
            Escanear(frm, "7791100110035")
            Escanear(frm, "7791100110042")
            ' Two scans of the first code and one of the second give 2 + 1 = 3 physical units.
            Assert.Equal("3", frm.lblTotFisico.Text)
            ' An unknown code shows the not-found picture, keeps the typed text and leaves the
            ' physical total unchanged.
            Escanear(frm, "0000000000000")
            Assert.True(frm.picEntontroProducto.Visible)
            Assert.Equal("0000000000000", frm.txtCodigo.Text)
            ' The button's name is built from the product id, so this opens the differences dialog
            ' for product 11003, which the motivo action answers.
            CType(frm.pnlProductos.Controls("btnDiferencias11003"), Button).PerformClick()
            frm.nudRegistrado.Value = 3
            ' Confirm asks to save (answered Yes) and then reports the save (answered OK); after
            ' that the form is expected to be disposed.
            frm.btnConfirmar.PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Dim id = CInt(BD.Escalar("SELECT MAX(id) FROM inventario_deposito WHERE deposito_id = 11005"))
        Assert.Equal("3.00", BD.Escalar("SELECT CAST(registrado AS CHAR) FROM inventario_deposito WHERE id = @p0", id))
        ' Each product stores system/physical counts: 11003 has 3/2 because its code was scanned
        ' twice, and 11004 has 2/1.
        Assert.Equal("11003:3.000/2.000,11004:2.000/1.000", BD.Escalar("SELECT GROUP_CONCAT(producto_id, ':', sistema, '/', fisico ORDER BY producto_id) FROM inventario_deposito_producto WHERE inventario_deposito_id = @p0", id))
        Assert.Equal("11003:-1.000 ROTURA", BD.Escalar("SELECT GROUP_CONCAT(p.producto_id, ':', d.cantidad, ' ', d.motivo) FROM inventario_diferencia d " &
                                                        "JOIN inventario_deposito_producto p ON p.id = d.inventario_deposito_producto_id WHERE p.inventario_deposito_id = @p0", id))
    End Sub

End Class
