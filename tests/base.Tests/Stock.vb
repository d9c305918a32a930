Imports System.Reflection
Imports modEntities

''' <summary>Helpers for the stock screens' tests: where a unit is, rows of a grid, a form's own handlers.</summary>
Public Module Stock

    ''' <summary>The depot a unit is in now (0: out of stock), by its last movement.</summary>
    Public Function DepositoDe(producto_stk_id As Integer) As Integer
        Return CInt(If(BD.Escalar("SELECT IF(estado = 'INGRESO', deposito_id, 0) FROM movimiento WHERE producto_stk_id = @p0 ORDER BY fechahora DESC, id DESC LIMIT 1", producto_stk_id), 0))
    End Function

    ''' <summary>Makes the row whose bound item passes the test the current one; its item.</summary>
    Public Function Elegir(Of T)(dgv As DataGridView, prueba As Func(Of T, Boolean)) As T
        Dim fila = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) prueba(CType(r.DataBoundItem, T)))
        dgv.CurrentCell = fila.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        Return CType(fila.DataBoundItem, T)
    End Function

    Public Function Items(Of T)(dgv As DataGridView) As List(Of T)
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, T)).ToList
    End Function

    ''' <summary>Runs one of the form's private handlers, as its control's event would.</summary>
    Public Sub Manejar(frm As Form, nombre As String, ParamArray argumentos() As Object)
        frm.GetType.GetMethod(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, argumentos)
    End Sub

    ''' <summary>Closes the report windows left open, and gives the rows of the last one.</summary>
    Public Function CerrarInformes() As Integer
        Dim informes = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).ToList
        Dim filas = If(informes.Count = 0, -1, CType(informes.Last.ReportViewer1.Report.DataSource, DataTable).Rows.Count)
        informes.ForEach(Sub(f) f.Close())
        Return filas
    End Function

End Module
