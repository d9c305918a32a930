Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una persona o empresa: cliente, proveedor, usuario o sucursal.</summary>
    Public Class entidad
        Public Property id As Integer
        ''' <summary>
        ''' Text fields start as empty strings rather than Nothing. This lets AyN, cuitOdni and
        ''' v_Ciudad compare against "" on a new instance, and it keeps the filter parameters from
        ''' ever being null.
        ''' </summary>
        Public Property apellido As String = ""
        Public Property nombre As String = ""
        Public Property tipo_documento As String = ""
        Public Property nro_documento As String = ""
        Public Property cuil As String = ""
        Public Property domicilio As String = ""
        Public Property baja As Boolean
        ''' <summary>
        ''' Localidad reads this on first access only. Changing it afterwards has no effect on an
        ''' already cached Localidad until Refresh or the setter clears it.
        ''' </summary>
        Public Property localidad_id As Integer

        Public ReadOnly Property AyN As String
            Get
                ' Empty parts are dropped before joining, so there is never a stray comma. For
                ' example, apellido "PEREZ" with nombre "JUAN" gives "PEREZ, JUAN", apellido
                ' "PEREZ" with empty nombre gives "PEREZ", and both empty give "".
                Return String.Join(", ", {apellido, nombre}.Where(Function(x) Not String.IsNullOrEmpty(x)))
            End Get
        End Property

        ''' <summary>Apellido y nombre, como AyN.</summary>
        Public ReadOnly Property ApeyNom As String
            Get
                Return AyN
            End Get
        End Property

        ''' <summary>El CUIT/CUIL si lo tiene; si no, el documento.</summary>
        Public ReadOnly Property cuitOdni As String
            Get
                ' In Visual Basic, a Nothing string compares equal to "", so a Nothing cuil also
                ' falls back to nro_documento. With cuil "" and nro_documento "20123456" the
                ' result is "20123456".
                Return If(cuil <> "", cuil, nro_documento)
            End Get
        End Property

        ''' <summary>Solo los digitos de un CUIT/CUIL o documento ("20-11122233-3" da "20111222333").</summary>
        Public Shared Function LimpiarCuitODni(valor As String) As String
            ' A Nothing input becomes "" instead of throwing. Char.IsDigit accepts any Unicode
            ' decimal digit, so the output is not limited to ASCII 0-9.
            Return New String(If(valor, "").Where(Function(c) Char.IsDigit(c)).ToArray)
        End Function

        Private _lstEntidadCuenta As List(Of entidad_cuenta)
        ''' <summary>Las cuentas bancarias de la entidad, leidas al primer uso.</summary>
        Public Property lstEntidadCuenta As List(Of entidad_cuenta)
            Get
                ' Lazy load on the session connection, keyed by id. The list is cached after the
                ' first read, so id must be set before the first access. Later database changes
                ' stay unseen until the setter or Refresh clears the field.
                If _lstEntidadCuenta Is Nothing Then
                    _lstEntidadCuenta = ClsDatos.Lista(Of entidad_cuenta)("SELECT * FROM entidad_cuenta WHERE entidad_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lstEntidadCuenta
            End Get
            Set(value As List(Of entidad_cuenta))
                _lstEntidadCuenta = value
            End Set
        End Property

        Private _Cliente As cliente
        ''' <summary>La entidad como cliente (vacio si no lo es).</summary>
        Public Property Cliente As cliente
            Get
                If _Cliente Is Nothing Then
                    ' Loads through the cliente list loader with a one-element id list. When no
                    ' cliente row exists, a new empty cliente is cached instead of Nothing. That
                    ' means callers never get Nothing, and later reads do not query again.
                    _Cliente = If(Global.modEntities.cliente.FillListByClienteIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New cliente)
                End If
                Return _Cliente
            End Get
            Set(value As cliente)
                _Cliente = value
            End Set
        End Property

        Private _Localidad As localidad
        Public Property Localidad As localidad
            Get
                If _Localidad Is Nothing Then
                    ' Built from localidad_id at first access and kept until Refresh or the setter
                    ' replaces it. vLocalidad, vProvincia and v_Ciudad all go through this cached
                    ' object.
                    _Localidad = New localidad
                    _Localidad.FillBylocalidad(localidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Localidad
            End Get
            Set(value As localidad)
                _Localidad = value
            End Set
        End Property

        Public ReadOnly Property vLocalidad As String
            Get
                Return Localidad.nombre
            End Get
        End Property

        Public ReadOnly Property vProvincia As String
            Get
                ' Not cached: every read runs a query and also forces Localidad to load first. A
                ' Nothing result from Escalar becomes "".
                Return CStr(If(ClsDatos.Escalar("SELECT nombre FROM provincia WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, Localidad.provincia_id), ""))
            End Get
        End Property

        ''' <summary>El primer correo de la entidad; vacio si no tiene.</summary>
        Public ReadOnly Property v_FirstMail As String
            Get
                ' ORDER BY id with LIMIT 1 returns the row with the lowest id. This is independent
                ' of the mail property of the entity itself.
                Return CStr(If(ClsDatos.Escalar("SELECT mail FROM mail WHERE entidad_id = @p0 ORDER BY id LIMIT 1", ClsVariablesSesion.Instancia.getConn, id), ""))
            End Get
        End Property

        ''' <summary>El primer telefono de la entidad (area-numero); vacio si no tiene.</summary>
        Public ReadOnly Property v_FirstTelefono As String
            Get
                ' CONCAT_WS skips NULL parts. A phone with cod_area "362" and numero "4123456"
                ' gives "362-4123456", and one with a NULL area gives only "4123456".
                Return CStr(If(ClsDatos.Escalar("SELECT CONCAT_WS('-', cod_area, numero) FROM telefono WHERE entidad_id = @p0 ORDER BY id LIMIT 1",
                                                ClsVariablesSesion.Instancia.getConn, id), ""))
            End Get
        End Property

        ''' <summary>Los telefonos de la entidad en una linea.</summary>
        Public ReadOnly Property v_telefonosLinea As String
            Get
                ' GROUP_CONCAT yields NULL when there are no phones, so IFNULL turns that case
                ' into "". Several phones come back as "362-4123456 / 11-5555555". The query has
                ' no ORDER BY inside GROUP_CONCAT, so the order of the phones is not fixed.
                Return CStr(ClsDatos.Escalar("SELECT IFNULL(GROUP_CONCAT(CONCAT_WS('-', cod_area, numero) SEPARATOR ' / '), '') FROM telefono WHERE entidad_id = @p0",
                                             ClsVariablesSesion.Instancia.getConn, id))
            End Get
        End Property

        Public Sub FillByEntidad(id As Integer, conn As MySqlConnection)
            ' Overwrites only the columns of this instance. The cached lists are not touched here;
            ' Refresh is what clears them afterwards.
            ClsDatos.Llenar(Me, "SELECT * FROM entidad WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function FillListByEntidadIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of entidad)
            ' An empty list returns early because "IN ()" is not valid SQL in MySQL.
            If ids.Count = 0 Then Return New List(Of entidad)
            ' Placeholders are numbered from the position of each id. For ids {7, 9} the clause is
            ' "IN (@p0, @p1)", bound to 7 and 9 in that order. Cast(Of Object) turns the ints into
            ' the object array that the value list takes.
            Return ClsDatos.Lista(Of entidad)("SELECT * FROM entidad WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                              conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>
        ''' Busca por apellido, nombre, documento y CUIL (los vacios no filtran); tipo "TODOS" o
        ''' "CLIENTE"; las dadas de baja solo con incluirBajas.
        ''' </summary>
        Public Shared Function FillListByFilter(conn As MySqlConnection, apellido As String, nombre As String, nro_documento As String, cuil As String,
                                                tipo As String, incluirBajas As Boolean, localidad As String) As List(Of entidad)
            Dim sql = "SELECT e.* FROM entidad e WHERE (@p0 = '' OR e.apellido LIKE CONCAT(@p0, '%')) AND (@p1 = '' OR e.nombre LIKE CONCAT(@p1, '%'))" &
                      " AND (@p2 = '' OR e.nro_documento = @p2) AND (@p3 = '' OR e.cuil = @p3) AND (@p4 OR NOT e.baja)" &
                      " AND (@p5 <> 'CLIENTE' OR EXISTS (SELECT 1 FROM cliente c WHERE c.entidad_id = e.id)) ORDER BY e.apellido, e.nombre"
            Return ClsDatos.Lista(Of entidad)(sql, conn, If(apellido, ""), If(nombre, ""), If(nro_documento, "").Trim, If(cuil, "").Trim, incluirBajas, If(tipo, "TODOS"))
        End Function

        ''' <summary>Las entidades con una cuenta de ese CBU.</summary>
        Public Shared Function FillListByCBU(cbu As String, conn As MySqlConnection, incluirBajas As Boolean) As List(Of entidad)
            ' DISTINCT is needed because the join returns one row per matching account. An entity
            ' with two accounts carrying the same CBU would otherwise appear twice.
            Return ClsDatos.Lista(Of entidad)("SELECT DISTINCT e.* FROM entidad e JOIN entidad_cuenta ec ON ec.entidad_id = e.id WHERE ec.cbu = @p0 AND (@p1 OR NOT e.baja)",
                                              conn, cbu.Trim, incluirBajas)
        End Function

        ''' <summary>Por las partes del CBU: banco (3), sucursal (4) y cuenta (13).</summary>
        Public Shared Function FillListByCBUSeparado(banco As String, sucursal As String, cuenta As String) As List(Of entidad)
            ' SUBSTRING is 1-based, so it compares characters 1-3, 4-7 and 9-21 of the stored CBU,
            ' and character 8 is never compared. Unlike its siblings, this search has no
            ' incluirBajas condition and uses the session connection.
            Return ClsDatos.Lista(Of entidad)("SELECT DISTINCT e.* FROM entidad e JOIN entidad_cuenta ec ON ec.entidad_id = e.id " &
                                              "WHERE SUBSTRING(ec.cbu, 1, 3) = @p0 AND SUBSTRING(ec.cbu, 4, 4) = @p1 AND SUBSTRING(ec.cbu, 9, 13) = @p2",
                                              ClsVariablesSesion.Instancia.getConn, banco, sucursal, cuenta)
        End Function

        ''' <summary>La entidad con ese CUIL o documento; una vacia si no hay.</summary>
        Public Shared Function FillByCUIDNI(nro As String, incluirBajas As Boolean) As entidad
            Dim ent As New entidad
            ' The same number is tested against both cuil and nro_documento. A value therefore
            ' finds an entity through either column, and ORDER BY id puts the lowest id first
            ' among several matches.
            ClsDatos.Llenar(ent, "SELECT * FROM entidad WHERE (cuil = @p0 OR nro_documento = @p0) AND (@p1 OR NOT baja) ORDER BY id", ClsVariablesSesion.Instancia.getConn, nro.Trim, incluirBajas)
            Return ent
        End Function

        Public Shared Function FillByLstCuilOrDni(nros As List(Of String), incluirBajas As Boolean) As List(Of entidad)
            If nros.Count = 0 Then Return New List(Of entidad)
            ' Markers start at @p1 because @p0 holds incluirBajas. The same marker string is used
            ' in both IN lists, so each number is tested against cuil and nro_documento. For nros
            ' {"20111222333", "30444555"} this gives "@p1, @p2", with values {incluirBajas,
            ' "20111222333", "30444555"}. Unlike FillByCUIDNI, the numbers are not trimmed.
            Dim marcas = String.Join(", ", nros.Select(Function(n, i) "@p" & (i + 1)))
            Dim valores As New List(Of Object) From {incluirBajas}
            valores.AddRange(nros)
            Return ClsDatos.Lista(Of entidad)("SELECT * FROM entidad WHERE (cuil IN (" & marcas & ") OR nro_documento IN (" & marcas & ")) AND (@p0 OR NOT baja)",
                                              ClsVariablesSesion.Instancia.getConn, valores.ToArray)
        End Function

        ' Vendedores y proveedores
        Private _lst_Proveedor As List(Of proveedor)
        ''' <summary>La entidad como proveedor (vacia si no lo es).</summary>
        Public Property lst_Proveedor As List(Of proveedor)
            Get
                If _lst_Proveedor Is Nothing Then
                    ' Lazy and cached like the other lists. It stays an empty list, not Nothing,
                    ' when the entity has no proveedor rows, as far as Lista returns an empty
                    ' list.
                    _lst_Proveedor = ClsDatos.Lista(Of proveedor)("SELECT * FROM proveedor WHERE entidad_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_Proveedor
            End Get
            Set(value As List(Of proveedor))
                _lst_Proveedor = value
            End Set
        End Property

        Private _lst_DepositoEntidad As List(Of deposito_entidad)
        ''' <summary>Los depositos que usa la entidad (el movil de un vendedor).</summary>
        Public Property lst_DepositoEntidad As List(Of deposito_entidad)
            Get
                If _lst_DepositoEntidad Is Nothing Then
                    ' This cache and _lstDepositoEntidad both hold deposito_entidad rows for the
                    ' same entity but are filled by different loaders. Refresh clears only
                    ' _lstDepositoEntidad, not this one.
                    _lst_DepositoEntidad = ClsDatos.Lista(Of deposito_entidad)("SELECT * FROM deposito_entidad WHERE entidad_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_DepositoEntidad
            End Get
            Set(value As List(Of deposito_entidad))
                _lst_DepositoEntidad = value
            End Set
        End Property
        Public Property estado_civil As String = ""
        Public Property sexo As String = ""
        Public Property fecha_nacimiento As Date = New Date(1900, 1, 1)
        Public Property mail As String = ""
        Public Property observacion As String = ""
        Public Property foto As Byte()
        Public Property iva As String = ""

        Private _lstMail As List(Of mail)
        Public Property lstMail As List(Of mail)
            Get
                ' Loaded once through the mail entity's own loader. This list is separate from the
                ' single mail property above and from v_FirstMail, which queries on every read.
                If _lstMail Is Nothing Then _lstMail = Global.modEntities.mail.FillListByEntidad(id, ClsVariablesSesion.Instancia.getConn)
                Return _lstMail
            End Get
            Set(value As List(Of mail))
                _lstMail = value
            End Set
        End Property

        Private _lst_Telefono As List(Of telefono)
        Public Property lst_Telefono As List(Of telefono)
            Get
                If _lst_Telefono Is Nothing Then _lst_Telefono = telefono.FillListByEntidadIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lst_Telefono
            End Get
            Set(value As List(Of telefono))
                _lst_Telefono = value
            End Set
        End Property

        Private _lstFoto As List(Of foto)
        Public Property lstFoto As List(Of foto)
            Get
                ' Reads the rows of table foto whose entidad_id equals id. This list is distinct
                ' from the foto byte array held on the entity itself.
                If _lstFoto Is Nothing Then _lstFoto = ClsDatos.PorColumna(Of Global.modEntities.foto)("foto", "entidad_id", id)
                Return _lstFoto
            End Get
            Set(value As List(Of foto))
                _lstFoto = value
            End Set
        End Property

        Private _lstEntidadCaracteristica As List(Of entidad_caracteristica)
        Public Property lstEntidadCaracteristica As List(Of entidad_caracteristica)
            Get
                If _lstEntidadCaracteristica Is Nothing Then _lstEntidadCaracteristica = ClsDatos.PorColumna(Of entidad_caracteristica)("entidad_caracteristica", "entidad_id", id)
                Return _lstEntidadCaracteristica
            End Get
            Set(value As List(Of entidad_caracteristica))
                _lstEntidadCaracteristica = value
            End Set
        End Property

        ''' <summary>Los telefonos de la entidad, como v_telefonosLinea.</summary>
        Public ReadOnly Property v_telefonos As String
            Get
                Return v_telefonosLinea
            End Get
        End Property

        ''' <summary>La localidad y su provincia ("RESISTENCIA (CHACO)").</summary>
        Public ReadOnly Property v_Ciudad As String
            Get
                ' When no provincia is found, only the localidad name is shown, without empty
                ' parentheses. Each evaluation of vProvincia runs its own query, and this line
                ' evaluates it once or twice.
                Return If(vProvincia = "", vLocalidad, vLocalidad & " (" & vProvincia & ")")
            End Get
        End Property

        ''' <summary>
        ''' The entities whose name has every word of the search, or whose document or CUIL is the
        ''' search; the retired ones only with incluirBajas.
        ''' </summary>
        Public Shared Function FillListByBusqueda(busqueda As String, incluirBajas As Boolean) As List(Of entidad)
            ' The search is split on spaces and commas, with empties removed. "PEREZ, JUAN"
            ' becomes {"PEREZ", "JUAN"}.
            Dim palabras = If(busqueda, "").Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).ToList
            ' Values are ordered to match the SQL: @p0 is incluirBajas, @p1 is the whole trimmed
            ' search (matched against documento and cuil), and the words start at @p2.
            Dim valores As New List(Of Object) From {incluirBajas, If(busqueda, "").Trim}
            valores.AddRange(palabras)
            ' Every word must appear somewhere in "apellido nombre", in any order, so "JUAN PEREZ"
            ' finds "PEREZ JUAN". With no words the name part becomes FALSE, leaving only the
            ' exact document or CUIL match.
            Dim porNombre = If(palabras.Count = 0, "FALSE", String.Join(" AND ", palabras.Select(Function(p, i) "CONCAT(apellido, ' ', nombre) LIKE CONCAT('%', @p" & (i + 2) & ", '%')")))
            ' Results are capped at 500 rows, sorted by apellido and then nombre.
            Return ClsDatos.Lista(Of entidad)("SELECT * FROM entidad WHERE (@p0 OR NOT baja) AND (nro_documento = @p1 OR cuil = @p1 OR (" & porNombre & ")) ORDER BY apellido, nombre LIMIT 500",
                                              ClsVariablesSesion.Instancia.getConn, valores.ToArray)
        End Function


        Private _lstDepositoEntidad As List(Of deposito_entidad)
        Public Property lstDepositoEntidad As List(Of deposito_entidad)
            Get
                If _lstDepositoEntidad Is Nothing Then _lstDepositoEntidad = deposito_entidad.FillListByEntidadIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lstDepositoEntidad
            End Get
            Set(value As List(Of deposito_entidad))
                _lstDepositoEntidad = value
            End Set
        End Property

        Private _lst_Intolerancias As List(Of cliente_intolerancias)
        ''' <summary>Los productos que la entidad no tolera.</summary>
        Public ReadOnly Property lst_Intolerancias As List(Of cliente_intolerancias)
            Get
                ' Read-only with no setter, so only Refresh can drop this cache.
                If _lst_Intolerancias Is Nothing Then _lst_Intolerancias = ClsDatos.PorColumna(Of cliente_intolerancias)("cliente_intolerancias", "entidad_id", id)
                Return _lst_Intolerancias
            End Get
        End Property

        ''' <summary>Los datos nutricionales: los del cliente, si la entidad es un cliente.</summary>
        Public ReadOnly Property ClienteNutricional As cliente_nutricional
            Get
                ' When this instance is really a cliente, the cliente's own ClienteNutricional is
                ' used. Otherwise the first matching row is returned, or a new empty object. This
                ' path is not cached and queries on every read.
                If TypeOf Me Is cliente Then Return CType(Me, cliente).ClienteNutricional
                Return If(ClsDatos.PorColumna(Of cliente_nutricional)("cliente_nutricional", "cliente_nutricional_id", id).FirstOrDefault, New cliente_nutricional)
            End Get
        End Property

        ''' <summary>Vuelve a leer la entidad y olvida lo leído de sus listas.</summary>
        Public Sub Refresh()
            ' The columns are reloaded first so that lists loaded later use the new values, such
            ' as a changed localidad_id. Only these four caches are cleared; Cliente, the
            ' proveedor, mail, phone, photo, characteristic lists and lst_DepositoEntidad keep
            ' what they already hold.
            FillByEntidad(id, ClsVariablesSesion.Instancia.getConn)
            _lstEntidadCuenta = Nothing
            _Localidad = Nothing
            _lstDepositoEntidad = Nothing
            _lst_Intolerancias = Nothing
        End Sub

        ''' <summary>The name with the document, as the client hub's title shows it ("PEREZ, JUAN (20123456)").</summary>
        Public ReadOnly Property AyNCliente As String
            Get
                ' When cuitOdni is empty, only AyN is returned, without the parentheses.
                Return AyN & If(cuitOdni = "", "", " (" & cuitOdni & ")")
            End Get
        End Property

        ''' <summary>The people related to the entity (a spouse, a guarantor...).</summary>
        Public ReadOnly Property lst_Relacion As List(Of relacion)
            Get
                ' Not cached: each read queries relacion rows that have this entity as
                ' entidad_id_Origen. Changes to the returned list are therefore lost on the next
                ' read.
                Return ClsDatos.PorColumna(Of relacion)("relacion", "entidad_id_Origen", id)
            End Get
        End Property
    End Class

End Namespace
