' Merges all accounting lines of one invoice onto a single chosen account. On load it fetches the
' invoice's entries through one ClsConvenios instance and totals debit and credit per account. It
' shows the totals in both the grid and the combo box. The unify button runs the merge inside a
' transaction, then commits or rolls back.
Imports modEntities
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports modFunciones
Imports modTesoreria
Public Class FrmUnificarConvenios
    Dim Cls As New ClsConvenios
    Public Sub New(ByVal Fc As modEntities.factura)
        InitializeComponent()
        Cls.Factura = Fc
    End Sub

    Private Sub FrmUnificarConvenios_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim ld = Cls.BuscarContabilidad(Cls.Factura)
        Dim lstAct = From l In ld
                     Group l By l.cuenta_id Into Group, totDebe = Sum(l.debe), totHaber = Sum(l.haber)
        Dim lst = (From l In lstAct
                   Select linea = l.Group.First, l.totDebe, l.totHaber
                   Select linea.cuenta_id, linea.Cuenta_Descripcion, linea.cuota, totDebe, totHaber).ToList
        dgvUnificarConvenio.DataSource = lst
        With cbxCuentas
            .DisplayMember = "Cuenta_Descripcion"
            .ValueMember = "cuenta_id"
            .DataSource = lst
        End With
    End Sub

    Private Sub btnUnificar_Click(sender As System.Object, e As System.EventArgs) Handles btnUnificar.Click
        If MessageBox.Show(String.Format("¿Esta seguro que desea unificar la operacion completa a {0}?", cbxCuentas.Text), "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Cls.IniciarTrn()
            Try
                ' SelectedValue is the chosen row's cuenta_id, because ValueMember is set that
                ' way.
                Cls.UnificarConvenioFactura(Cls.Factura, CInt(Me.cbxCuentas.SelectedValue))
                Cls.gettrn.Commit()
                MessageBox.Show("La modificacion se realizo con exito")
                Me.Close()
            Catch ex As Exception
                ' Any failure undoes the transaction and keeps the form open.
                Cls.gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub
End Class
