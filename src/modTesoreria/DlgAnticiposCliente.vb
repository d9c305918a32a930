Imports modEntities

Namespace Global.modTesoreria

    ''' <summary>
    ''' Elige anticipos (señas) del cliente que todavía tienen saldo a su favor; al aceptar, las
    ''' líneas de seña elegidas quedan en Tag como List(Of factura_linea), cada una con su
    ''' comprobante y la línea del libro diario del anticipo.
    ''' </summary>
    Public Class DlgAnticiposCliente
        Inherits Form

        Friend dgvAnticipos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False, .RowHeadersVisible = False,
                                                     .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}

        ''' <summary>Los anticipos del cliente, con IVA o sin él según iva (todos si es Nothing), menos los ya usados.</summary>
        Public Sub New(cli As cliente, iva As Boolean?, usados As List(Of factura_linea))
            Text = "Anticipos de " & cli.AyN
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(560, 340)
            For Each c In {("Descripción", "descripcion", 50), ("Importe", "precio", 25), ("IVA", "iva", 25)}
                dgvAnticipos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2, .FillWeight = c.Item3})
            Next
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({dgvAnticipos, botones})
            CancelButton = btnCancelar
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim sena = CInt(Val(parametro.GetValor("SERVICIO SENA", "0", "Servicio de las señas (anticipos) de los clientes")))
            Dim lineas = ClsDatos.Lista(Of factura_linea)("SELECT fl.* FROM factura_linea fl JOIN factura f ON f.id = fl.factura_id WHERE f.entidad_id = @p0 AND fl.servicio_id = @p1 AND NOT f.anulado ORDER BY f.fecha",
                                                          conn, cli.id, sena)
            Dim disponibles As New List(Of factura_linea)
            For Each fl In lineas.Where(Function(x) Not iva.HasValue OrElse (x.iva > 0) = iva.Value)
                ' The advance's credit on the client's account, under the advance's voucher.
                Dim credito = ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE entidad_id = @p0 AND comprobante = @p1 AND haber > 0 ORDER BY id", conn, cli.id, fl.Factura.nro_factura).FirstOrDefault
                If credito Is Nothing OrElse credito.v_ImporteAcreedor <= 0 OrElse usados.Exists(Function(u) u.v_LibroDiario.id = credito.id) Then Continue For
                fl.v_LibroDiario = credito
                disponibles.Add(fl)
            Next
            dgvAnticipos.DataSource = disponibles
        End Sub

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            Tag = dgvAnticipos.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, factura_linea)).ToList
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
