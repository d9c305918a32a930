' Previews and then posts accrual entries for the process chosen in cbxProceso. The search button
' asks ClsDevengamientos to fill its lstLibroDiario for either the social-fee or the
' penalty-interest process, then groups those lines for the grid and the totals. The confirm
' button opens a transaction on that same instance, runs Devengar and then commits or rolls back.
' Because Cls is one field, the preview and the posting share its state, and the grid's Validating
' check stops confirmation while the grid has no rows.
Imports modCuentas.Cuotas
Imports modEntities
Imports System.ComponentModel

Public Class FrmDevengamientos

    'Obtengo una llamada al manejador
    Private Cls As New ClsDevengamientos


    'Obtengo los datos a mostrar
    Private BsProceso As BindingSource

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()


        'Aplicamos los estilos a esta pantalla
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        'Indico que no genere las columnas automaticamente
        dgvProceso.AutoGenerateColumns = False

    End Sub

    Private Sub FrmDevengamientos_Load(sender As Object, e As EventArgs) Handles Me.Load


        'Inicio los datasources
        BsProceso = New BindingSource()

        ' Selecting index 0 raises SelectedValueChanged, so the period picker's visibility matches
        ' the first process before the user touches the combo.
        cbxProceso.SelectedIndex = 0

    End Sub

    Private Sub btnBuscarProceso_Click(sender As Object, e As EventArgs) Handles btnBuscarProceso.Click

        Try

            ' Any other text runs neither accrual, so the grouping below uses whatever
            ' lstLibroDiario already holds.
            If cbxProceso.Text = "CUOTA SOCIAL" Then

                Cls.DevengarCuotaSocial()

            ElseIf cbxProceso.Text = "INTERESES PUNITORIOS" Then

                Cls.DevengarPunitorios(dtpPeriodo.Value)

            End If
            ' One grid row per entity, voucher and installment; for example, two lines with the
            ' same key and debe 100 and 50 show as one row with debe 150. Name and document come
            ' from the group's first line.
            Dim query = From l In Cls.lstLibroDiario _
                        Group By l.entidad_id, l.comprobante, l.cuota Into Group, debe = Sum(l.debe), haber = Sum(l.haber) _
                        Select comprobante, cuota, debe, haber, entidad_id, _
                        vEntidadAyN = Group.First.vEntidadAyN, vDocumento = Group.First.vDocumento

            BsProceso.DataSource = query.ToList()

            dgvProceso.DataSource = BsProceso

            BsProceso.ResetBindings(False)

            ' The total is debe minus haber over the ungrouped lines, and the record count is of
            ' raw lines, not of grid rows.
            lblTotal.Text = String.Format("Total a devengar: {0:c}", Cls.lstLibroDiario.Sum(Function(l) l.debe - l.haber))
            lblTotalReg.Text = String.Format("Total Registro: {0}", (Cls.lstLibroDiario.Count))


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click


        ' AndAlso runs validation only after the user answers Yes; an empty grid then fails
        ' validation and nothing is posted.
        If MessageBox.Show("¿Esta seguro que desea devengar " + cbxProceso.Text + "?", "Devengar", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes AndAlso Me.ValidateChildren Then

            'Indica si se debe actualizar el datasource
            Dim blnActualizarDatasource As Boolean = False

            ' The transaction starts outside the Try, so an exception here is not caught by this
            ' handler.
            Cls.IniciarTrn()

            Try
                Cls.Devengar(cbxProceso.Text, dtpFechaImputacion.Value)
                Cls.gettrn.Commit()

                MessageBox.Show("El devengamiento se genero con exito", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception

                ' An exception from Devengar or from Commit undoes the whole accrual and shows
                ' only its message.
                Cls.gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try

            If blnActualizarDatasource Then
                BsProceso.ResetBindings(False)
            End If


        End If

    End Sub

    Private Sub dgvProceso_Validating(sender As Object, e As CancelEventArgs) Handles dgvProceso.Validating

        ' Cancelling makes ValidateChildren return False, which blocks the confirm step.
        If dgvProceso.RowCount = 0 Then
            ErrorProvider1.SetError(dgvProceso, "No hay ningun registro para procesar")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(dgvProceso, Nothing)
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If MessageBox.Show("¿Esta seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub cbxProceso_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxProceso.SelectedValueChanged
        ' Only penalty interest uses a period, which is passed to DevengarPunitorios.
        Dim esClausulaPenal = cbxProceso.Text = "INTERESES PUNITORIOS"
        lblPeriodo.Visible = esClausulaPenal
        dtpPeriodo.Visible = esClausulaPenal
    End Sub

    Private Sub FrmDevengamientos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape goes through the same exit confirmation instead of closing directly.
            Call btnCancelar_Click(sender, e)
        End If

    End Sub

    Private Sub FrmDevengamientos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono validates every child control on Close; a failing Validating must not keep the screen open.
        e.Cancel = False
    End Sub

    Private Sub cbxProceso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxProceso.SelectedIndexChanged

    End Sub
End Class
