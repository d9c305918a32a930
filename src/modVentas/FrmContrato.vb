Imports modEntities

Namespace Global.modVentas

    ''' <summary>A client's contracts (platform subscriptions), as a page of the client hub: each one, with its term and amount, and whether it is in force.</summary>
    Public Class FrmContrato
        Inherits Form

        Friend WithEvents dgvContratos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                                .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        Private ReadOnly cliente As cliente

        ''' <summary>The page the hub shows (made by Iniciar).</summary>
        Public ReadOnly Property Pestaña As New TabPage With {.Name = "tbpContratos", .Text = "Contratos"}

        Public Sub New()
            Me.New(New cliente)
        End Sub

        Public Sub New(cliente As cliente)
            Me.cliente = cliente
            Text = "Contratos"
        End Sub

        ''' <summary>Lays the grid on the page and reads the contracts.</summary>
        Public Sub Iniciar()
            For Each c In {("Descripción", "descripcion"), ("Inicio", "fecha_inicio"), ("Fin", "fecha_fin"), ("Importe", "importe"), ("Baja", "baja")}
                dgvContratos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2})
            Next
            Pestaña.Controls.Add(dgvContratos)
            dgvContratos.DataSource = ClsDatos.Lista(Of contrato)("SELECT * FROM contrato WHERE entidad_id = @p0 ORDER BY fecha_inicio DESC, id DESC", ClsVariablesSesion.Instancia.getConn, cliente.id)
        End Sub

    End Class

End Namespace
