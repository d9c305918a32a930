Imports modEntities

''' <summary>
''' Los anticipos de un proveedor: lo que se le pago de mas, al debe de las cuentas de las formas de
''' pago ANTICIPO que se aplican a proveedores.
''' </summary>
Public Class ClsAnticipos

    Private ReadOnly Sesion As ClsVariablesSesion

    Public Sub New(sesion As ClsVariablesSesion)
        Me.Sesion = sesion
    End Sub

    Public Property Proveedor As proveedor

    ''' <summary>El saldo de anticipos del proveedor; con soloConciliados, solo de los movimientos conciliados.</summary>
    Public Function CargarAnticiposProveedor(soloConciliados As Boolean) As Decimal
        Dim cuentas = ClsEnumerados.Instancia.Formas_Pago.Where(Function(fp) fp.tipo = "ANTICIPO" AndAlso fp.aplicable.ToUpper.Contains("PROVEEDOR")).
                      Select(Function(fp) CObj(fp.cuenta_id)).Distinct.ToList
        If cuentas.Count = 0 Then Return 0
        Dim valores As New List(Of Object) From {Proveedor.entidad_id, soloConciliados}
        valores.AddRange(cuentas)
        Return CDec(ClsDatos.Escalar("SELECT IFNULL(SUM(debe - haber), 0) FROM libro_diario WHERE entidad_id = @p0 AND (NOT @p1 OR conciliado)" &
                                     " AND cuenta_id IN (" & String.Join(", ", cuentas.Select(Function(c, i) "@p" & (i + 2))) & ")",
                                     Sesion.getConn, valores.ToArray))
    End Function

End Class
