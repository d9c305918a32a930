Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>An entry of the activity log: what was done (its category), on which table and row, by whom and when.</summary>
    Public Class log
        Public Property id As Integer
        Public Property fechahora As DateTime
        Public Property log_categoria_id As Integer
        Public Property usuario_id As Integer
        Public Property tabla As String = ""
        Public Property clave As Integer
        Public Property log As String = ""
        Public Property adicionales As String = ""
        Public Property EstadoFila As String = ""

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The category name is turned into its id here, through log_categoria.getLogCategoriaId,
        ''' so even building an entry can reach the database.
        ''' </summary>
        Public Sub New(categoria As String, tabla As String, texto As String)
            Me.log_categoria_id = log_categoria.getLogCategoriaId(categoria)
            Me.tabla = tabla
            Me.log = texto
        End Sub

        Public Sub New(categoria As String, tabla As String, clave As Integer, texto As String)
            ' Chains to the three-argument constructor first, then records the key of the affected
            ' row.
            Me.New(categoria, tabla, texto)
            Me.clave = clave
        End Sub

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                ' Read by usuario_id on first use and then cached; a later change to usuario_id
                ' does not refresh it.
                If _Usuario Is Nothing Then _Usuario = ClsDatos.PorId(Of usuario)("usuario", usuario_id)
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
                ' Keeps usuario_id in step with the object; Nothing sets it to 0, which Insert
                ' then replaces with the session's user.
                usuario_id = If(value Is Nothing, 0, value.id)
            End Set
        End Property

        Public Sub setAdicional(nombre As String, valor As Object)
            ' Each call hands the current adicionales text and the new pair to
            ' ClsDatos.PonerAdicional and keeps the text it returns.
            adicionales = ClsDatos.PonerAdicional(adicionales, nombre, valor)
        End Sub

        ''' <summary>Inserts the entry, at the server's time and by the session's user where it has none.</summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            ' Date.MinValue is what an unset DateTime holds, so only entries with no time of their
            ' own take ClsMain.FechaHora.
            If fechahora = Date.MinValue Then fechahora = ClsMain.FechaHora
            If usuario_id = 0 Then usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            ' The new row's id is stored back, so the instance then refers to the inserted row.
            id = ClsDatos.Insertar(Me, "log", conn, trn)
        End Sub
    End Class

End Namespace
