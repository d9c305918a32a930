Namespace Global.modEntities

    ''' <summary>Las listas fijas del sistema, leidas de la base una vez por sesion.</summary>
    Public Class ClsEnumerados

        ''' <summary>
        ''' Holds the single shared instance, and with it every cached list below; nothing is
        ''' created until Instancia is first read.
        ''' </summary>
        Private Shared _Instancia As ClsEnumerados
        Public Shared Property Instancia As ClsEnumerados
            Get
                ' The instance is built lazily on first access. Assigning Nothing through the
                ' setter discards all cached lists at once, and the next access builds an empty
                ' instance whose lists are read again from the base.
                If _Instancia Is Nothing Then _Instancia = New ClsEnumerados
                Return _Instancia
            End Get
            Set(value As ClsEnumerados)
                _Instancia = value
            End Set
        End Property

        ''' <summary>Quien puede ver o cambiar un parametro.</summary>
        Public Enum Acceso
            ''' <summary>
            ''' The members take the values 0 to 3 in declaration order, so inserting or reordering
            ''' members changes the number behind each existing name wherever that number is stored
            ''' or compared.
            ''' </summary>
            Administrador
            Privado
            RESTRINGIDO
            SOLO_LECTURA
        End Enum

        ''' <summary>
        ''' Nothing here means the list has not been read yet. The same holds for every backing
        ''' field below that follows this pattern.
        ''' </summary>
        Private _Formas_Pago As List(Of forma_pago)
        Public ReadOnly Property Formas_Pago As List(Of forma_pago)
            Get
                ' The query runs only on the first read. Any non-Nothing result, even an empty
                ' list, is kept for the life of the instance, so rows added or changed in the base
                ' later are not seen until the instance is replaced.
                If _Formas_Pago Is Nothing Then _Formas_Pago = Leer(Of forma_pago)("SELECT * FROM forma_pago ORDER BY id")
                Return _Formas_Pago
            End Get
        End Property

        Private _lst_Sucursal As List(Of sucursal)
        Public ReadOnly Property lst_Sucursal As List(Of sucursal)
            Get
                If _lst_Sucursal Is Nothing Then _lst_Sucursal = Leer(Of sucursal)("SELECT * FROM sucursal ORDER BY id")
                Return _lst_Sucursal
            End Get
        End Property

        Private _lst_Moneda As List(Of moneda)
        Public ReadOnly Property lst_Moneda As List(Of moneda)
            Get
                If _lst_Moneda Is Nothing Then _lst_Moneda = Leer(Of moneda)("SELECT * FROM moneda ORDER BY id")
                Return _lst_Moneda
            End Get
        End Property

        Private _Cuentas As List(Of cuenta)
        Public ReadOnly Property Cuentas As List(Of cuenta)
            Get
                If _Cuentas Is Nothing Then _Cuentas = Leer(Of cuenta)("SELECT * FROM cuenta ORDER BY id")
                Return _Cuentas
            End Get
        End Property

        Private _lst_impuesto As List(Of impuesto)
        Public ReadOnly Property lst_impuesto As List(Of impuesto)
            Get
                If _lst_impuesto Is Nothing Then _lst_impuesto = Leer(Of impuesto)("SELECT * FROM impuesto ORDER BY id")
                Return _lst_impuesto
            End Get
        End Property

        Private _lst_cuenta_digital As List(Of cuenta_digital)
        Public ReadOnly Property lst_cuenta_digital As List(Of cuenta_digital)
            Get
                If _lst_cuenta_digital Is Nothing Then _lst_cuenta_digital = Leer(Of cuenta_digital)("SELECT * FROM cuenta_digital ORDER BY id")
                Return _lst_cuenta_digital
            End Get
        End Property

        Private _Estados As List(Of estado)
        Public ReadOnly Property Estados As List(Of estado)
            Get
                If _Estados Is Nothing Then _Estados = Leer(Of estado)("SELECT * FROM estado ORDER BY id")
                Return _Estados
            End Get
        End Property

        Private _Hobbies As List(Of hobbie)
        Public ReadOnly Property Hobbies As List(Of hobbie)
            Get
                ' Sorted by nombre rather than id, so index positions in this list do not follow
                ' ids.
                If _Hobbies Is Nothing Then _Hobbies = Leer(Of hobbie)("SELECT * FROM hobbie ORDER BY nombre")
                Return _Hobbies
            End Get
        End Property

        Private _lstClienteCategoria As List(Of cliente_categoria)
        Public ReadOnly Property lstClienteCategoria As List(Of cliente_categoria)
            Get
                ' Ordered by categoria, so bound lists show categories alphabetically.
                If _lstClienteCategoria Is Nothing Then _lstClienteCategoria = Leer(Of cliente_categoria)("SELECT * FROM cliente_categoria ORDER BY categoria")
                Return _lstClienteCategoria
            End Get
        End Property

        Private _lstPtoVta As List(Of pto_vta)
        Public ReadOnly Property lstPtoVta As List(Of pto_vta)
            Get
                If _lstPtoVta Is Nothing Then _lstPtoVta = Leer(Of pto_vta)("SELECT * FROM pto_vta ORDER BY id")
                Return _lstPtoVta
            End Get
        End Property

        ''' <summary>The session branch's points of sale.</summary>
        Public ReadOnly Property lstPtoVtaSucursal As List(Of pto_vta)
            Get
                ' The branch id is taken from the session on every call, so the filter follows the
                ' current session branch without re-reading the base. FindAll returns a new list
                ' each time, while its elements are the same objects held in lstPtoVta.
                Return lstPtoVta.FindAll(Function(p) p.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id)
            End Get
        End Property

        ''' <summary>The session branch's invoicing point of sale (TIPO_FACTURA=FC); Nothing where it has none.</summary>
        Public ReadOnly Property PtoVtaFacturacion As pto_vta
            Get
                ' Find returns the first match in lstPtoVta's id order, so with several qualifying
                ' points of sale the one with the lowest id wins. A point of sale must also have
                ' conciliado set to qualify.
                Return lstPtoVtaSucursal.Find(Function(p) p.conciliado AndAlso p.hasAdicional("TIPO_FACTURA", "FC"))
            End Get
        End Property

        Private _lst_ComunicacionEstado As List(Of comunicacion_estado)
        Public ReadOnly Property lst_ComunicacionEstado As List(Of comunicacion_estado)
            Get
                If _lst_ComunicacionEstado Is Nothing Then _lst_ComunicacionEstado = Leer(Of comunicacion_estado)("SELECT * FROM comunicacion_estado ORDER BY id")
                Return _lst_ComunicacionEstado
            End Get
        End Property

        Private _lst_Deposito As List(Of deposito)
        Public ReadOnly Property lst_Deposito As List(Of deposito)
            Get
                If _lst_Deposito Is Nothing Then _lst_Deposito = Leer(Of deposito)("SELECT * FROM deposito ORDER BY id")
                Return _lst_Deposito
            End Get
        End Property

        ''' <summary>The session branch's depots.</summary>
        Public ReadOnly Property lst_DepositoSucursal As List(Of deposito)
            Get
                ' Filters the cached depots by the current session branch on each call, the same
                ' way lstPtoVtaSucursal does.
                Return lst_Deposito.FindAll(Function(d) d.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id)
            End Get
        End Property

        Private _lst_PlanesFinanciacion As List(Of planes_financiacion)
        Public ReadOnly Property lst_PlanesFinanciacion As List(Of planes_financiacion)
            Get
                ' Ordered by cuota, so plans come out in ascending order of that column rather
                ' than by id.
                If _lst_PlanesFinanciacion Is Nothing Then _lst_PlanesFinanciacion = Leer(Of planes_financiacion)("SELECT * FROM planes_financiacion ORDER BY cuota")
                Return _lst_PlanesFinanciacion
            End Get
        End Property

        Private _lst_Rubro As List(Of rubro)
        Public ReadOnly Property lst_Rubro As List(Of rubro)
            Get
                If _lst_Rubro Is Nothing Then _lst_Rubro = Leer(Of rubro)("SELECT * FROM rubro ORDER BY descripcion")
                Return _lst_Rubro
            End Get
        End Property

        Private _lst_marketing As List(Of marketing)
        Public ReadOnly Property lst_marketing As List(Of marketing)
            Get
                ' Ordered by fecha, so the earliest entry comes first.
                If _lst_marketing Is Nothing Then _lst_marketing = Leer(Of marketing)("SELECT * FROM marketing ORDER BY fecha")
                Return _lst_marketing
            End Get
        End Property

        ''' <summary>
        ''' Every cached list except the branch users is read through this helper over the session
        ''' connection, which getConn reopens if it has been closed. The New constraint lets
        ''' ClsDatos.Lista build one T per row.
        ''' </summary>
        Private Shared Function Leer(Of T As New)(sql As String) As List(Of T)
            Return ClsDatos.Lista(Of T)(sql, ClsVariablesSesion.Instancia.getConn)
        End Function

        Private _Roles As List(Of rol)
        Public ReadOnly Property Roles As List(Of rol)
            Get
                If _Roles Is Nothing Then _Roles = Leer(Of rol)("SELECT * FROM rol ORDER BY id")
                Return _Roles
            End Get
        End Property

        Private _lst_UsuariosSucursal As List(Of usuario)
        ''' <summary>Los usuarios de la sucursal de la sesion.</summary>
        Public ReadOnly Property lst_UsuariosSucursal As List(Of usuario)
            Get
                ' The branch id is bound as @p0 on the first read only. If the session branch
                ' changes later, this list keeps the users of the old branch until the instance is
                ' replaced, unlike lstPtoVtaSucursal, which filters on each call.
                If _lst_UsuariosSucursal Is Nothing Then
                    _lst_UsuariosSucursal = ClsDatos.Lista(Of usuario)("SELECT u.* FROM usuario u WHERE EXISTS (SELECT 1 FROM usuario_sucursal us" &
                                                                        " WHERE us.usuario_id = u.id AND us.sucursal_id = @p0) ORDER BY u.id",
                                                                        ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.Sucursal.id)
                End If
                Return _lst_UsuariosSucursal
            End Get
        End Property


        ' Vendedores y proveedores
        Private _lst_Gasto_tipo As List(Of gasto_tipo)
        Public ReadOnly Property lst_Gasto_tipo As List(Of gasto_tipo)
            Get
                ' Read once and cached like the other tables; ordered by id.
                If _lst_Gasto_tipo Is Nothing Then _lst_Gasto_tipo = Leer(Of gasto_tipo)("SELECT * FROM gasto_tipo ORDER BY id")
                Return _lst_Gasto_tipo
            End Get
        End Property

        Private _lstServicio As List(Of servicio)
        Public ReadOnly Property lstServicio As List(Of servicio)
            Get
                If _lstServicio Is Nothing Then _lstServicio = Leer(Of servicio)("SELECT * FROM servicio ORDER BY id")
                Return _lstServicio
            End Get
        End Property

        ''' <summary>Los periodos en que se liquidan las comisiones de los vendedores.</summary>
        Public ReadOnly Property lstComisionPeriodo As List(Of String)
            Get
                ' A new list is built on each call, so a caller that adds or removes items does
                ' not affect other callers.
                Return New List(Of String) From {"SEMANAL", "MENSUAL", "ANUAL"}
            End Get
        End Property


        ''' <summary>Que depositos ofrece el dialogo de depositos: los de stock (no los RESERVADO) o todos.</summary>
        Public Enum PermisoDeposito
            ''' <summary>
            ''' The values are 0, 1 and 2 in declaration order, so reordering the members changes
            ''' what any stored or compared number means.
            ''' </summary>
            SoloStock
            Todos
            PorFormula
        End Enum
        Private _lstCaracteristica As List(Of caracteristica)
        Public ReadOnly Property lstCaracteristica As List(Of caracteristica)
            Get
                ' Sorting by tipo first keeps the characteristics of one type together, with names
                ' alphabetical inside each group.
                If _lstCaracteristica Is Nothing Then _lstCaracteristica = Leer(Of caracteristica)("SELECT * FROM caracteristica ORDER BY tipo, nombre")
                Return _lstCaracteristica
            End Get
        End Property

        Private _Paises As List(Of pais)
        Public ReadOnly Property Paises As List(Of pais)
            Get
                If _Paises Is Nothing Then _Paises = Leer(Of pais)("SELECT * FROM pais ORDER BY nombre")
                Return _Paises
            End Get
        End Property

        Private _Profesiones As List(Of profesion)
        Public ReadOnly Property Profesiones As List(Of profesion)
            Get
                If _Profesiones Is Nothing Then _Profesiones = Leer(Of profesion)("SELECT * FROM profesion ORDER BY id")
                Return _Profesiones
            End Get
        End Property

        Private _Ocupaciones As List(Of ocupacion)
        Public ReadOnly Property Ocupaciones As List(Of ocupacion)
            Get
                If _Ocupaciones Is Nothing Then _Ocupaciones = Leer(Of ocupacion)("SELECT * FROM ocupacion ORDER BY id")
                Return _Ocupaciones
            End Get
        End Property

        Private _lst_Usuario As List(Of usuario)
        Public ReadOnly Property lst_Usuario As List(Of usuario)
            Get
                ' All users are read here, with no branch filter. It is a separate cache from
                ' lst_UsuariosSucursal, so the same user can appear as two distinct objects.
                If _lst_Usuario Is Nothing Then _lst_Usuario = Leer(Of usuario)("SELECT * FROM usuario ORDER BY id")
                Return _lst_Usuario
            End Get
        End Property

        Private _Empresas As List(Of empresa)
        Public ReadOnly Property Empresas As List(Of empresa)
            Get
                If _Empresas Is Nothing Then _Empresas = Leer(Of empresa)("SELECT * FROM empresa ORDER BY id")
                Return _Empresas
            End Get
        End Property

        Private _lstTipoProductoCalculo As List(Of tipo_producto_calculo)
        Public ReadOnly Property lstTipoProductoCalculo As List(Of tipo_producto_calculo)
            Get
                If _lstTipoProductoCalculo Is Nothing Then _lstTipoProductoCalculo = Leer(Of tipo_producto_calculo)("SELECT * FROM tipo_producto_calculo ORDER BY id")
                Return _lstTipoProductoCalculo
            End Get
        End Property

        Private _lstPromocion As List(Of promocion)
        Public ReadOnly Property lstPromocion As List(Of promocion)
            Get
                ' Rows marked baja are dropped when the list is first read. A promotion that is
                ' marked baja afterwards stays in the cache until the instance is replaced.
                If _lstPromocion Is Nothing Then _lstPromocion = Leer(Of promocion)("SELECT * FROM promocion WHERE NOT baja ORDER BY id")
                Return _lstPromocion
            End Get
        End Property

        Private _lstMarca As List(Of marca)
        Public ReadOnly Property lstMarca As List(Of marca)
            Get
                If _lstMarca Is Nothing Then _lstMarca = Leer(Of marca)("SELECT * FROM marca ORDER BY descripcion")
                Return _lstMarca
            End Get
        End Property

        Private _lstMaterial As List(Of material)
        ''' <summary>Los materiales; asignarle Nothing hace que se lean de nuevo.</summary>
        Public Property lstMaterial As List(Of material)
            Get
                ' Assigning a list through the setter replaces the cache directly without touching
                ' the base. The getter then returns whatever was assigned.
                If _lstMaterial Is Nothing Then _lstMaterial = Leer(Of material)("SELECT * FROM material ORDER BY material")
                Return _lstMaterial
            End Get
            Set(value As List(Of material))
                _lstMaterial = value
            End Set
        End Property

        ''' <summary>
        ''' Los rubros en arbol: cada uno seguido de sus hijos, con DescripcionModif = su camino
        ''' ("A -> B"); con incluirTodos, primero un "(TODOS)".
        ''' </summary>
        Public ReadOnly Property TreeRubros(incluirTodos As Boolean, padre As rubro) As List(Of rubro)
            Get
                Dim lst As New List(Of rubro)
                ' The placeholder goes only at the head of the top-level call. Recursive calls
                ' pass False, so children never get one.
                If incluirTodos Then lst.Add(New rubro With {.DescripcionModif = "(TODOS)"})
                ' With no padre the filter picks the roots, which are rubros whose rubro_padre_id
                ' is 0. Siblings come in lst_Rubro's descripcion order. Example: Ropa (id 1, padre
                ' 0), Camisas (padre 1) and Calzado (padre 0) yield Calzado, Ropa, Ropa ->
                ' Camisas.
                For Each r In lst_Rubro.FindAll(Function(x) x.rubro_padre_id = If(padre Is Nothing, 0, padre.id))
                    ' The label is written onto the cached rubro objects themselves, so it stays
                    ' visible through lst_Rubro and is overwritten by the next call. It has to be
                    ' set before the recursion below, because the children use it as their prefix.
                    r.DescripcionModif = If(padre Is Nothing, "", padre.DescripcionModif & " -> ") & r.descripcion
                    lst.Add(r)
                    ' Inserting the subtree right after its parent gives a depth-first order, with
                    ' each rubro followed by all of its descendants before its next sibling.
                    lst.AddRange(TreeRubros(False, r))
                Next
                Return lst
            End Get
        End Property

        ''' <summary>El largo maximo de una columna de texto de la base.</summary>
        Public Function getLengthColumn(tabla As String, columna As String) As Long
            ' For a non-text column CHARACTER_MAXIMUM_LENGTH is NULL, and IFNULL turns it into 0.
            ' For example, varchar(60) gives 60 and int gives 0. The search covers only the schema
            ' of the session connection.
            Return CLng(ClsDatos.Escalar("SELECT IFNULL(CHARACTER_MAXIMUM_LENGTH, 0) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0 AND COLUMN_NAME = @p1",
                                         ClsVariablesSesion.Instancia.getConn, tabla, columna))
        End Function

        Private _Usuario_Roles As List(Of usuario_rol)
        Public ReadOnly Property Usuario_Roles As List(Of usuario_rol)
            Get
                If _Usuario_Roles Is Nothing Then _Usuario_Roles = Leer(Of usuario_rol)("SELECT * FROM usuario_rol ORDER BY id")
                Return _Usuario_Roles
            End Get
        End Property

        Private _lstTipoFactura As List(Of tipo_factura)
        Public ReadOnly Property lstTipoFactura As List(Of tipo_factura)
            Get
                If _lstTipoFactura Is Nothing Then _lstTipoFactura = Leer(Of tipo_factura)("SELECT * FROM tipo_factura ORDER BY id")
                Return _lstTipoFactura
            End Get
        End Property

        ''' <summary>Las terminales de tarjeta que la pantalla de pagos tiene leídas (Nothing para que se vuelvan a leer).</summary>
        Public Property lst_Posnet As List(Of Object)

        ''' <summary>
        ''' ReadOnly only prevents replacing the list. Callers can still add or remove items, and
        ''' each change is seen by every later reader of this instance. These lists are built once
        ''' per instance.
        ''' </summary>
        Public ReadOnly Property lst_CondicionIVA As New List(Of String) From {"CONSUMIDOR FINAL", "RESPONSABLE INSCRIPTO", "MONOTRIBUTO", "EXENTO", "NO RESPONSABLE"}
        Public ReadOnly Property lst_Sexo As New List(Of String) From {"MASCULINO", "FEMENINO", "OTRO"}
        Public ReadOnly Property lst_Tipo_Doc As New List(Of String) From {"D.N.I.", "L.E.", "L.C.", "C.I.", "PASAPORTE", "CUIT"}
        Public ReadOnly Property lst_Estado_Civil As New List(Of String) From {"SOLTERO/A", "CASADO/A", "DIVORCIADO/A", "VIUDO/A", "CONVIVIENTE"}
        Public ReadOnly Property lst_Relacion As New List(Of String) From {"CONYUGE", "HIJO/A", "PADRE", "MADRE", "HERMANO/A", "GARANTE", "OTRO"}
        Public ReadOnly Property lst_ingesta_alimentaria_actual As New List(Of String) From {"NORMAL", "ESCASA", "EXCESIVA"}
        Public ReadOnly Property lst_Estado_Propiedad As New List(Of String) From {"Propia", "Alquilada", "Prestada", "Compartida", "Otros"}
        Public ReadOnly Property lst_Pago_Propiedad As New List(Of String) From {"Pagada", "Pagándose"}
        Public ReadOnly Property lst_Relacion_Laborales As New List(Of String) From {"EMPLEADO PUBLICO", "EMPLEADO PRIVADO", "AUTONOMO", "JUBILADO", "DESOCUPADO"}

        ''' <summary>Los dígitos de la columna numérica (el largo, si la columna es de texto).</summary>
        Public Function getPrecisionColumn(tabla As String, columna As String) As Integer
            ' Numeric precision is used first, with the text length as the fallback. For example,
            ' decimal(10,2) gives 10 and varchar(45) gives 45. The outer If turns a Nothing result
            ' into 0 before CInt.
            Return CInt(If(ClsDatos.Escalar("SELECT IFNULL(NUMERIC_PRECISION, IFNULL(CHARACTER_MAXIMUM_LENGTH, 0)) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0 AND COLUMN_NAME = @p1",
                                               ClsVariablesSesion.Instancia.getConn, tabla, columna), 0))
        End Function

        ''' <summary>The payment methods the session offers (every one recorded).</summary>
        Public ReadOnly Property lstFormasPagoSesion As List(Of forma_pago)
            Get
                ' Returns the same cached list object as Formas_Pago, so a change made through
                ' either property is seen through both.
                Return Formas_Pago
            End Get
        End Property

        ''' <summary>The active users of the session's branch.</summary>
        Public ReadOnly Property lst_UsuariosSucursalActivos As List(Of usuario)
            Get
                ' The filter runs over the branch users cached on first read, so only the activo
                ' flag is re-evaluated on each call, not the branch.
                Return lst_UsuariosSucursal.FindAll(Function(u) u.activo)
            End Get
        End Property

        ''' <summary>The kinds of communication a new agenda entry can take.</summary>
        Public ReadOnly Property lst_ComunicacionCatActivas As List(Of comunicacion_cat)
            Get
                ' There is no backing field, so every access runs the query again. A caller that
                ' uses the list repeatedly can keep the returned list instead of reading the
                ' property each time.
                Return Leer(Of comunicacion_cat)("SELECT * FROM comunicacion_cat ORDER BY nombre")
            End Get
        End Property
    End Class

End Namespace
