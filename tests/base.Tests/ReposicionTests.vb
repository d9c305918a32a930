Imports modEntities

Public Class ReposicionTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>Picks the sector by name; the deposit dialog opens on the change (or its button when it was already picked).</summary>
    Private Shared Sub ElegirSector(cbx As ComboBox, nombre As String, boton As Button)
        Dim i = cbx.Items.Cast(Of sector).ToList.FindIndex(Function(s) s.nombre = nombre)
        If cbx.SelectedIndex = i Then boton.PerformClick() Else cbx.SelectedIndex = i
    End Sub

    ''' <summary>The main window, with FrmReposicion opened from its menu (an MDI child).</summary>
    Private Shared Function Abrir(principal As FrmPrincipal) As FrmReposicion
        principal.Show()
        principal.mnuReposicion.PerformClick()
        Return principal.MdiChildren.OfType(Of FrmReposicion).Single
    End Function

    Private Shared Sub Buscar(frm As FrmReposicion, texto As String)
        frm.txtBuscar.Text = texto
        frm.btnBuscarProducto.PerformClick()
    End Sub

    <Fact>
    Public Sub ConfirmarMueveLasUnidadesEscribeElRemitoYSusEtiquetas()
        Dim etiquetas = Rendicion.Carpeta("etiquetas_reposicion")
        Global.base.My.Settings.ImpresoraEtiqueta = etiquetas
        ' Origin and destination depots; the bar code's units in the origin; then: send? yes;
        ' grouped? yes; labels? yes; the units to label (all).
        Using principal As New FrmPrincipal, dlg As New Dialogos(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.Yes, DialogResult.Yes, DialogResult.Yes, DialogResult.OK)
            Dim frm = Abrir(principal)
            ElegirSector(frm.cbxSectorOrigen, "DEPOSITOS", frm.btnBuscarDepositoOrigen)
            ElegirSector(frm.cbxSectorDestino, "SALON", frm.btnBuscarDepositoDestino)
            Assert.Equal("DEPOSITO CENTRAL", frm.lblDepositoOrigen.Text)
            Assert.Equal("SALON DE VENTAS", frm.lblDepositoDestino.Text)
            Buscar(frm, "11001")
            Buscar(frm, "7791100110028")
            Assert.Equal("Cant.Productos: 2", frm.lblTotalProd.Text)
            Dim unidades = frm.Cls.lst_ProductoStk.Select(Function(ps) ps.id).ToList
            Assert.Equal(11002, frm.Cls.lst_ProductoStk(1).producto_id)
            frm.txtObservaciones.Text = "Reposición de prueba"
            frm.btnConfirmar.PerformClick()
            Assert.Equal(2, CerrarInformes())
            frm.Close()
            Assert.All(unidades, Sub(id) Assert.Equal(11002, DepositoDe(id)))
            Dim remito = CInt(BD.Escalar("SELECT MAX(id) FROM remito WHERE observaciones = 'Reposición de prueba'"))
            Assert.Equal("2:11001>11002", BD.Escalar("SELECT CONCAT(COUNT(*), ':', MIN(deposito_origen_id), '>', MAX(deposito_destino_id)) FROM remito_linea WHERE remito_id = @p0", remito))
            Assert.Equal(4L, BD.Escalar("SELECT COUNT(*) FROM movimiento WHERE remito_id = @p0", remito))
        End Using
        Dim zpl = File.ReadAllText(Directory.GetFiles(etiquetas, "etiquetas_*.zpl").Single)
        Assert.Equal(2, zpl.Split({"^XZ"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("^FD11001^FS", zpl)
    End Sub

    <Fact>
    Public Sub UnaUnidadQueNoEstaEnElOrigenNoSeAgregaNiSeEnvia()
        ' Origin and destination; the unit's search finds nothing in the origin: the empty dialog is accepted.
        Using principal As New FrmPrincipal, dlg As New Dialogos(DialogResult.OK, DialogResult.OK, DialogResult.OK)
            Dim frm = Abrir(principal)
            ElegirSector(frm.cbxSectorOrigen, "DEPOSITOS", frm.btnBuscarDepositoOrigen)
            ElegirSector(frm.cbxSectorDestino, "SALON", frm.btnBuscarDepositoDestino)
            Buscar(frm, "11007")
            Assert.Empty(frm.Cls.lst_ProductoStk)
            frm.Close()
        End Using
        ' A unit that left the origin after it was picked stops the transfer, and nothing is kept.
        Dim cls As New ClsRemito
        cls.lst_ProductoStk = producto_stk.FillListByIds(New List(Of Integer) From {11003, 11016}, ClsVariablesSesion.Instancia.getConn)
        Dim origen = ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = 11001), destino = ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = 11002)
        cls.Remito.num_remito = "9999-11000001"
        cls.IniciarTrn()
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() cls.PersistirReposicion(origen, destino, False, "rechazada"))
        cls.gettrn.Rollback()
        Assert.Equal("No se encontraron 1 unidades del producto 7791100110011 - TOSTADORA - IDs: 11016.", ex.Message)
        Assert.Equal(0L, BD.Escalar("SELECT COUNT(*) FROM remito WHERE num_remito = '9999-11000001'"))
        Assert.Equal(11001, DepositoDe(11003))
    End Sub

End Class
