Imports modEntities

''' <summary>
''' La pantalla de ClsProcesoEcom: lee el archivo de descuentos de haberes (o el del Banco de
''' Corrientes) y procesa los cobros al vencimiento elegido, en una transaccion.
''' </summary>
Public Class FrmProcesoEcom
    Inherits Form

    ''' <summary>
    ''' A new ClsProcesoEcom replaces this field on every import, so each file starts from empty
    ''' lists. Processing always uses the object from the last import.
    ''' </summary>
    Private Cls As New ClsProcesoEcom
    Friend WithEvents btnImportar As New Button With {.Text = "Importar archivo", .Width = 160}
    Friend WithEvents btnImportarBcoCtes As New Button With {.Text = "Importar archivo Bco. Corrientes", .Width = 200}
    ''' <summary>
    ''' Processing stays disabled until an import loads at least one row.
    ''' </summary>
    Friend WithEvents btnProcesar As New Button With {.Text = "Procesar", .Width = 100, .Enabled = False}
    Friend dtpVencimiento As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 110}
    Friend pgbProgreso As New ProgressBar With {.Dock = DockStyle.Bottom}
    Friend lblProgreso As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
    Friend dgvArchivo As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Me.Text = "Descuentos de haberes (ECOM)"
        Me.Size = New Size(760, 480)
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        barra.Controls.AddRange({btnImportar, btnImportarBcoCtes, New Label With {.Text = "Vencimiento:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, dtpVencimiento, btnProcesar})
        Me.Controls.AddRange({dgvArchivo, barra, lblProgreso, pgbProgreso})
    End Sub

    ''' <summary>
    ''' One handler serves both import buttons, and sender picks the reader. If either reader
    ''' throws, the half-filled Cls stays, but processing is disabled.
    ''' </summary>
    Private Sub btnImportar_Click(sender As Object, e As EventArgs) Handles btnImportar.Click, btnImportarBcoCtes.Click
        Try
            Cls = New ClsProcesoEcom
            If sender Is btnImportar Then
                Cls.ImportarArchivo(pgbProgreso, lblProgreso)
            Else
                Cls.ImportarArchivoBcoCtes(pgbProgreso, lblProgreso)
            End If
            ' The grid shows a projection of four columns: documento, asociado (from vAsociado),
            ' cuota_soc and importe_servicio.
            dgvArchivo.DataSource = Cls.lstArchivoEcom.Select(Function(a) New With {a.documento, .asociado = a.vAsociado, a.cuota_soc, a.importe_servicio}).ToList
            btnProcesar.Enabled = Cls.lstArchivoEcom.Count > 0
        Catch ex As Exception
            ' The file read only in part is not processed.
            btnProcesar.Enabled = False
            MessageBox.Show("Error en la importación" + vbCrLf + ex.Message, "Error Importar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnProcesar_Click(sender As Object, e As EventArgs) Handles btnProcesar.Click
        ' The journal list is emptied before the run, so the total in the message counts only this
        ' run's entries.
        Cls.lstLibroDiario = New List(Of libro_diario)
        ' The transaction is opened before Try, so a failure here reaches no Rollback.
        Cls.IniciarTrn()
        Try
            ' Only the date part of the picker is passed, with the time dropped.
            Cls.ProcesarDisco(dtpVencimiento.Value.Date)
            ' The commit happens only once the whole file has been processed. Any exception rolls
            ' back every entry, and the button stays enabled for a retry.
            Cls.gettrn.Commit()
            btnProcesar.Enabled = False
            ' After the commit, processing is disabled until another import. The total is the sum
            ' of haber, formatted as currency in the current culture.
            MessageBox.Show("Se procesaron los descuentos por " & Cls.lstLibroDiario.Sum(Function(l) l.haber).ToString("c"), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Cls.gettrn.Rollback()
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
