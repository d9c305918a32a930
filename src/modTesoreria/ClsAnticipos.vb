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


    ''' <summary>El cliente de las señas (anticipos) que lee CargarAnticipos.</summary>
    Public Property Cliente As cliente

    ''' <summary>The advance lines CargarAnticipos read.</summary>
    Public Property lst_FacturaLinea As New List(Of factura_linea)

    ''' <summary>
    ''' Reads the lines of the advance service (parameter SERVICIO SENA) in the client's documents
    ''' not annulled: with debe, the advances collected (positive); without it, those used or
    ''' given back (negative); with VAT or without it as iva says (all, if Nothing).
    ''' </summary>
    Public Sub CargarAnticipos(debe As Boolean, iva As Boolean?)
        Dim sena = CInt(Val(parametro.GetValor("SERVICIO SENA", "0", "Servicio de las señas (anticipos) de los clientes")))
        lst_FacturaLinea = ClsDatos.Lista(Of factura_linea)("SELECT fl.* FROM factura_linea fl JOIN factura f ON f.id = fl.factura_id WHERE f.entidad_id = @p0 AND fl.servicio_id = @p1" &
                                                            " AND NOT f.anulado AND IF(@p2, fl.precio > 0, fl.precio < 0) ORDER BY f.fecha, fl.id", Sesion.getConn, Cliente.id, sena, debe).
                           FindAll(Function(x) Not iva.HasValue OrElse (x.iva > 0) = iva.Value)
    End Sub
End Class
