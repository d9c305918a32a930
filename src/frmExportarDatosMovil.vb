' Form that copies client and sales data to a mobile database through one ClsExportarMovil
' instance kept for the form's lifetime. The user must connect first, which enables the export
' panel. The search buttons then load the lists and show their counts, and confirming runs the
' update inside a transaction that is committed on success or rolled back on any exception.
' Limpiar puts the form back into the connect-first state.
Imports modEntities
Imports modEstilos
Imports modFunciones

Public Class FrmExportarDatosMovil
    ''' <summary>
    ''' The search buttons fill this instance's lists, and ActualziarBD runs on the same instance,
    ''' so the counts shown come from the same object that does the update.
    ''' </summary>
    Dim ClsMovil As New ClsExportarMovil

    Private Const limpio As String = "------"

    Public Sub New(ByVal variableSesion As ClsVariablesSesion)
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
        ' Sets the shared session instance, which the Load handler reads when applying styles.
        ClsVariablesSesion.Instancia = variableSesion
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub
    Private Sub FrmExportarDatosMovil_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        Limpiar()

    End Sub

    ''' <summary>
    ''' Sets every label to the placeholder and allows only the connect step until a connection
    ''' succeeds.
    ''' </summary>
    Private Sub Limpiar()
        Me.lblCantActClientes.Text = limpio
        Me.lblCantActVentas.Text = limpio
        Me.lblUltActVentas.Text = limpio
        Me.lblUltActClientes.Text = limpio
        Me.btnConectarBD.Enabled = True
        Me.pnlExportar.Enabled = False
    End Sub
    Private Sub btnConectarBD_Click(sender As Object, e As EventArgs) Handles btnConectarBD.Click
        Try
            ClsMovil.ConectarBd()
            ' When the date equals Nothing, the label keeps its placeholder.
            If ClsMovil.FechaUltimaActualizacionClientes <> Nothing Then
                Me.lblUltActClientes.Text = ClsMovil.FechaUltimaActualizacionClientes
            End If
            If ClsMovil.FechaUltimaActualizacionVentas <> Nothing Then
                Me.lblUltActVentas.Text = ClsMovil.FechaUltimaActualizacionVentas
            End If
            Me.btnConectarBD.Enabled = False
            Me.pnlExportar.Enabled = True
        Catch ex As Exception
            MessageBox.Show("No se pudo conectar a la base de datos Móvil." & vbNewLine &
                            "Revise la configuración de los Parámetros", "Sin Conexión Base de Datos Móvil", MessageBoxButtons.OK)
            ' After a failed connection, the export panel stays disabled and the connect button
            ' can be used again.
            Limpiar()
        End Try

    End Sub

    Private Sub btnBuscarClientes_Click(sender As Object, e As EventArgs) Handles btnBuscarClientes.Click
        ClsMovil.CargarListaClientesActivos()
        Me.lblCantActClientes.Text = ClsMovil.lstCliente.Count()
    End Sub

    Private Sub btnBuscarVentas_Click(sender As Object, e As EventArgs) Handles btnBuscarVentas.Click
        ' Disabled while loading so that a second click cannot start another load.
        Me.btnBuscarVentas.Enabled = False
        ClsMovil.CargarListasVentas(Me.ProgressBar1)
        ' Sales count is invoices plus mobile sales; for example, 12 + 3 shows 15.
        Me.lblCantActVentas.Text = ClsMovil.lstFactura.Count() + ClsMovil.lstVentaMovil.Count
        Me.btnBuscarVentas.Enabled = True
    End Sub

    Private Sub btnConfirmarProceso_Click(sender As Object, e As EventArgs) Handles btnConfirmarProceso.Click
        ' Counts are read from the labels, so a search that was never run shows the placeholder
        ' here.
        Dim result As DialogResult = MessageBox.Show("Desea realiar la actaulizacion de la Base de Datos p/ Aplicacion Movil?" & vbNewLine &
                                                     "Clientes: " & Me.lblCantActClientes.Text & vbNewLine &
                                                     "Ventas: " & Me.lblCantActVentas.Text, "Actualizar BD Movil", MessageBoxButtons.YesNo, MessageBoxIcon.Information)


        If result = DialogResult.Yes Then
            Dim frmcargando As New Form
            Try
                frmcargando = FuncUtiles.CargarBarraDeProgreso()
                ' The transaction is opened before the update so that the Commit or Rollback below
                ' covers all of its writes.
                modEntities.Movil.BL.ClsVariablesSesion.Instancia.IniciarTrn()
                ClsMovil.ActualziarBD()
                modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn.Commit()
                FuncUtiles.CerrarBarraDeProgreso(frmcargando)
                MessageBox.Show("Se han exportado correctamente los datos.", "Exportación Exitosa", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' Undoes any partial writes, and the progress form is closed on both paths.
                modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn.Rollback()
                FuncUtiles.CerrarBarraDeProgreso(frmcargando)
                MessageBox.Show("Error en la Importacion: " & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End If
    End Sub
End Class
