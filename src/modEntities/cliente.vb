Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un asociado: la entidad con sus datos de cliente (tabla cliente).</summary>
    Public Class cliente
        Inherits entidad

        Public Property entidad_id As Integer

        Private _lst_ClienteClienteCat As List(Of cliente_cliente_cat)
        ''' <summary>Las categorias del cliente, leidas al primer uso.</summary>
        Public Property lst_ClienteClienteCat As List(Of cliente_cliente_cat)
            Get
                If _lst_ClienteClienteCat Is Nothing Then
                    _lst_ClienteClienteCat = cliente_cliente_cat.FillListByClienteIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _lst_ClienteClienteCat
            End Get
            Set(value As List(Of cliente_cliente_cat))
                _lst_ClienteClienteCat = value
            End Set
        End Property

        ''' <summary>Los clientes con esos documentos.</summary>
        Public Shared Function FillListByClienteDnis(dnis As List(Of UInteger), conn As MySqlConnection) As List(Of cliente)
            If dnis.Count = 0 Then Return New List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE e.nro_documento IN (" &
                                              String.Join(", ", dnis.Select(Function(d, i) "@p" & i)) & ")", conn, dnis.Select(Function(d) CObj(d.ToString)).ToArray)
        End Function

        ''' <summary>Los clientes de esas entidades (el id de un cliente es el de su entidad).</summary>
        Public Shared Function FillListByClienteIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of cliente)
            If ids.Count = 0 Then Return New List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE c.entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                              conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>Todos los clientes.</summary>
        Public Shared Function FillList(conn As MySqlConnection) As List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id ORDER BY e.apellido, e.nombre", conn)
        End Function

        ''' <summary>La primera categoria del cliente; Nothing si no tiene.</summary>
        Public ReadOnly Property vPrimerCliCategoria As cliente_cliente_cat
            Get
                Return lst_ClienteClienteCat.FirstOrDefault
            End Get
        End Property

        ''' <summary>
        ''' Los clientes que no estan de baja modificados despues de la fecha (la ultima
        ''' exportacion a la aplicacion movil); sin fecha (Nothing), todos.
        ''' </summary>
        Public Shared Function GetClientesParaBdMovil(fecha As DateTime) As List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id, c.fecha_actualizacion FROM cliente c JOIN entidad e ON e.id = c.entidad_id" &
                                              " WHERE NOT e.baja AND (@p0 IS NULL OR c.fecha_actualizacion > @p0) ORDER BY c.entidad_id",
                                              ClsVariablesSesion.Instancia.getConn, If(fecha = Date.MinValue, Nothing, CObj(fecha)))
        End Function
        ' Columnas del cliente (las de la entidad están en entidad): el id de un cliente es el de su
        ' entidad, y su fila en cliente se busca por entidad_id.
        Public Property usuario_id As Integer
        Public Property sucursal_id As Integer
        Public Property estado_id As Integer
        Public Property legajo As String = ""
        Public Property fecha_casamiento As Date = New Date(1900, 1, 1)
        Public Property fecha_bloqueo As Date = New Date(1900, 1, 1)
        ''' <summary>La ultima vez que se modifico el cliente.</summary>
        Public Property fecha_actualizacion As DateTime
        Public Property profesion_id As Integer
        Public Property ocupacion_id As Integer
        Public Property cupo As Decimal
        Public Property exdomicilio As String = ""
        Public Property domicilio_laboral As String = ""
        Public Property tienemail As Boolean
        Public Property tienetelefono As Boolean
        Public Property tieneanio As Boolean
        Public Property adicionales As String = ""

        ''' <summary>"N" new, "U" changed, "D" to delete.</summary>
        Public Property EstadoFila As String = ""
        ''' <summary>The same for its row in cliente (an entity may exist before it is a client).</summary>
        Public Property EstadoFila_cliente As String = ""

        ''' <summary>The client as an entity: itself.</summary>
        Public ReadOnly Property Entidad As entidad
            Get
                Return Me
            End Get
        End Property

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        Public Sub setAdicional(nombre As String, valor As Object)
            adicionales = ClsDatos.PonerAdicional(adicionales, nombre, valor)
        End Sub

        Private _lst_Relacion As List(Of relacion)
        Public Property lst_Relacion As List(Of relacion)
            Get
                If _lst_Relacion Is Nothing Then _lst_Relacion = ClsDatos.PorColumna(Of relacion)("relacion", "entidad_id_Origen", id)
                Return _lst_Relacion
            End Get
            Set(value As List(Of relacion))
                _lst_Relacion = value
            End Set
        End Property

        Private _lst_Motivacion As List(Of motivacion)
        Public Property lst_Motivacion As List(Of motivacion)
            Get
                If _lst_Motivacion Is Nothing Then _lst_Motivacion = ClsDatos.PorColumna(Of motivacion)("motivacion", "entidad_id", id)
                Return _lst_Motivacion
            End Get
            Set(value As List(Of motivacion))
                _lst_Motivacion = value
            End Set
        End Property

        Private _lst_ClienteHobbie As List(Of cliente_hobbie)
        Public Property lst_ClienteHobbie As List(Of cliente_hobbie)
            Get
                If _lst_ClienteHobbie Is Nothing Then _lst_ClienteHobbie = ClsDatos.PorColumna(Of cliente_hobbie)("cliente_hobbie", "entidad_id", id)
                Return _lst_ClienteHobbie
            End Get
            Set(value As List(Of cliente_hobbie))
                _lst_ClienteHobbie = value
            End Set
        End Property

        Private _lst_Cliente_sucursal As List(Of cliente_sucursal)
        ''' <summary>The client's branches (addresses it is served at) still active.</summary>
        Public Property lst_Cliente_sucursal As List(Of cliente_sucursal)
            Get
                If _lst_Cliente_sucursal Is Nothing Then
                    _lst_Cliente_sucursal = ClsDatos.Lista(Of cliente_sucursal)("SELECT * FROM cliente_sucursal WHERE cliente_id = @p0 AND NOT baja ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_Cliente_sucursal
            End Get
            Set(value As List(Of cliente_sucursal))
                _lst_Cliente_sucursal = value
            End Set
        End Property

        Private _ClienteNutricional As cliente_nutricional
        Public Property ClienteNutricional As cliente_nutricional
            Get
                If _ClienteNutricional Is Nothing Then
                    _ClienteNutricional = If(ClsDatos.PorColumna(Of cliente_nutricional)("cliente_nutricional", "cliente_nutricional_id", id).FirstOrDefault, New cliente_nutricional)
                End If
                Return _ClienteNutricional
            End Get
            Set(value As cliente_nutricional)
                _ClienteNutricional = value
            End Set
        End Property

        Private _Dato_Crediticio As dato_crediticio
        Public Property Dato_Crediticio As dato_crediticio
            Get
                If _Dato_Crediticio Is Nothing Then
                    _Dato_Crediticio = If(ClsDatos.PorColumna(Of dato_crediticio)("dato_crediticio", "entidad_id", id).FirstOrDefault, New dato_crediticio)
                End If
                Return _Dato_Crediticio
            End Get
            Set(value As dato_crediticio)
                _Dato_Crediticio = value
            End Set
        End Property

        Public ReadOnly Property Usuario As usuario
            Get
                Dim u As New usuario
                u.FillByusuario(usuario_id, ClsVariablesSesion.Instancia.getConn)
                Return u
            End Get
        End Property

        ''' <summary>The client with that entity id, with its entity's data.</summary>
        Public Sub FillBycliente(entidad_id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT c.*, e.* FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE c.entidad_id = @p0", conn, entidad_id)
        End Sub

        ''' <summary>
        ''' Clients whose name has every word of the search, or whose document, CUIL or file number
        ''' is the search; the retired ones only with incluirBajas; limite &gt; 0 keeps that many.
        ''' </summary>
        Public Function FillListByStrBusqueda(busqueda As String, incluirBajas As Boolean, conn As MySqlConnection, Optional limite As Integer = 0, Optional sucursales As List(Of sucursal) = Nothing) As List(Of cliente)
            Dim palabras = If(busqueda, "").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).ToList
            Dim valores As New List(Of Object) From {incluirBajas, If(busqueda, "").Trim}
            Dim sql = "SELECT c.*, e.* FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE (@p0 OR NOT e.baja) AND ((e.nro_documento = @p1 OR e.cuil = @p1 OR c.legajo = @p1)"
            If palabras.Count > 0 Then
                sql &= " OR (" & String.Join(" AND ", palabras.Select(Function(p, i) "CONCAT(e.apellido, ' ', e.nombre) LIKE CONCAT('%', @p" & (i + 2) & ", '%')")) & ")"
                valores.AddRange(palabras)
            End If
            sql &= ")"
            If sucursales IsNot Nothing AndAlso sucursales.Count > 0 Then
                sql &= " AND c.sucursal_id IN (" & String.Join(", ", sucursales.Select(Function(s, i) "@p" & (valores.Count + i))) & ")"
                valores.AddRange(sucursales.Select(Function(s) CObj(s.id)))
            End If
            sql &= " ORDER BY e.apellido, e.nombre" & If(limite > 0, " LIMIT @p" & valores.Count, "")
            If limite > 0 Then valores.Add(limite)
            Return ClsDatos.Lista(Of cliente)(sql, conn, valores.ToArray)
        End Function

        ''' <summary>
        ''' Inserts the entity (where it has no id yet) and its row in cliente. EstadoFila_cliente
        ''' stays "N": the member's screen reads it after the save to offer the new client's prefactura.
        ''' </summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then id = ClsDatos.Insertar(Me, "entidad", conn, trn)
            entidad_id = id
            ClsDatos.Insertar(Me, "cliente", conn, trn)
            EstadoFila = ""
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "entidad", conn, trn)
            ClsDatos.Actualizar(Me, "cliente", conn, trn, "entidad_id")
        End Sub

        ''' <summary>Updates the client, or makes a client of an entity that was not one.</summary>
        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 OrElse CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM cliente WHERE entidad_id = @p0", conn, id)) = 0 Then
                Insert(conn, trn)
            Else
                entidad_id = id
                Update(conn, trn)
            End If
        End Sub

        ''' <summary>La primera categoria del cliente (Nothing si no tiene).</summary>
        Public ReadOnly Property cliente_categoria As cliente_categoria
            Get
                Return lst_ClienteClienteCat.FirstOrDefault?.Cliente_categoria
            End Get
        End Property

        ''' <summary>Lo que el cliente valora (fidelización).</summary>
        Public Property valora As String = ""

        ''' <summary>Tiene una fecha de bloqueo puesta.</summary>
        Public ReadOnly Property vTieneFechaBloqueo As Boolean
            Get
                Return fecha_bloqueo > CDate(dbCOLUMNS.getDefaultValue(GetType(Date)))
            End Get
        End Property

        Private ReadOnly Property CategoriasVigentes As List(Of cliente_categoria)
            Get
                Return lst_ClienteClienteCat.Where(Function(c) c.EstadoFila <> "D").Select(Function(c) c.Cliente_categoria).ToList
            End Get
        End Property

        ''' <summary>Los nombres de sus categorías, entre corchetes ("[MINORISTA]"); vacío si no tiene.</summary>
        Public ReadOnly Property vCategorias As String
            Get
                Dim nombres = CategoriasVigentes.Select(Function(c) c.categoria).ToList
                Return If(nombres.Count = 0, "", "[" & String.Join(", ", nombres) & "]")
            End Get
        End Property

        ''' <summary>Los ids de sus categorías, separados por comas.</summary>
        Public ReadOnly Property vCategoriasID As String
            Get
                Return String.Join(",", CategoriasVigentes.Select(Function(c) c.id))
            End Get
        End Property

        ''' <summary>Las formas de pago que sus categorías admiten (con las de sus categorías madre, si se pide).</summary>
        Public ReadOnly Property vLstFormasPagoCategoria(conPadres As Boolean) As List(Of forma_pago)
            Get
                Dim cats = CategoriasVigentes
                If conPadres Then cats = cats.Concat(cats.SelectMany(Function(c) c.vLstPadres)).ToList
                Dim ids = cats.SelectMany(Function(c) c.getAdicional("formas_pago").Split(","c)).Select(Function(v) v.Trim).Where(Function(v) v <> "").ToList
                Return ClsEnumerados.Instancia.Formas_Pago.FindAll(Function(f) ids.Contains(CStr(f.id)))
            End Get
        End Property

        ''' <summary>Reads the client again, with its lists read anew.</summary>
        Public Shadows Sub Refresh()
            ClsDatos.Releer(Me, "SELECT c.*, e.* FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE c.entidad_id = @p0", id)
        End Sub

        ''' <summary>
        ''' The client's instalments due between desde and hasta (on those accounts, where given):
        ''' with debe, what the instalments it owes add up to; without it, its credits (instalments
        ''' paid beyond what they were, a credit note's), as a negative amount.
        ''' </summary>
        Public Function Saldo(hasta As Date, debe As Boolean, cuentas As List(Of Integer), desde As Date) As Decimal
            Dim lst = libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, id, hasta, False, "", Nothing).
                FindAll(Function(l) l.vencimiento >= desde AndAlso (cuentas Is Nothing OrElse cuentas.Contains(l.cuenta_id)))
            Return lst.Where(Function(l) If(debe, l.saldo > 0, l.saldo < 0)).Sum(Function(l) l.saldo)
        End Function

        ''' <summary>True when its characteristic FACTURA PRUEBA has that value (test invoices may be made for it).</summary>
        Public Function get_CaractFacturaPrueba(valor As String) As Boolean
            Return lstEntidadCaracteristica.Exists(Function(c) c.Caracteristica.nombre = "FACTURA PRUEBA" AndAlso c.valor = valor)
        End Function

        ''' <summary>
        ''' True si en alguna cuenta de convenio (de las formas de pago CTA CTE) lo cobrado al
        ''' cliente supera lo cargado, con las lineas que vencen de desde a hasta; sin conn, la de la
        ''' sesion.
        ''' </summary>
        Public Function TieneSaldoAFavorEnCtaCte(hasta As Date, conn As MySqlConnection, trn As MySqlTransaction, desde As Date) As Boolean
            Dim sql = "SELECT COUNT(*) FROM (SELECT l.cuenta_id FROM libro_diario l WHERE l.entidad_id = @p0 AND l.vencimiento BETWEEN @p1 AND @p2" &
                      " AND l.cuenta_id IN (SELECT cuenta_id FROM forma_pago WHERE tipo = 'CTA CTE') GROUP BY l.cuenta_id HAVING SUM(l.debe - l.haber) < 0) s"
            Using cmd = ClsDatos.Comando(sql, If(conn, ClsVariablesSesion.Instancia.getConn), trn, {id, desde.Date, hasta.Date})
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Function
    End Class

End Namespace
