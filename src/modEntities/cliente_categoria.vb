Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una categoria de clientes: su nombre (categoria) y el codigo que la identifica ante los
    ''' convenios (descripcion, p. ej. "PR" o "AP" en el Nuevo Banco del Chaco).
    ''' </summary>
    Public Class cliente_categoria
        Public Property id As Integer
        Public Property categoria As String = ""
        Public Property descripcion As String = ""

        Public Sub FillBycliente_categoria(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM cliente_categoria WHERE id = @p0", conn, id)
        End Sub
        Public Property padre_id As Integer
        Public Property EstadoFila As String = ""
        ''' <summary>The category with its path in the tree, for lists ("A -> B").</summary>
        Public Property DescripcionModif As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "cliente_categoria", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "cliente_categoria", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Borrar("cliente_categoria", id, conn, trn)
        End Sub


        ' Una categoría es la misma dondequiera que se haya leído: se comparan por id.
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is cliente_categoria AndAlso CType(obj, cliente_categoria).id = id
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return id
        End Function

        ''' <summary>Datos adicionales, como "nombre=valor" por línea (mayorista, formas_pago).</summary>
        Public Property adicionales As String = ""

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        ''' <summary>Es una categoría de mayoristas (adicional mayorista=1).</summary>
        Public ReadOnly Property vEsMayoristaAdic As Boolean
            Get
                Return getAdicional("mayorista") = "1"
            End Get
        End Property

        ''' <summary>Sus categorías madre, de la más cercana a la raíz.</summary>
        Public ReadOnly Property vLstPadres As List(Of cliente_categoria)
            Get
                Dim lst As New List(Of cliente_categoria)
                Dim actual = padre_id
                While actual <> 0 AndAlso Not lst.Exists(Function(c) c.id = actual)
                    Dim madre = ClsEnumerados.Instancia.lstClienteCategoria.Find(Function(c) c.id = actual)
                    If madre Is Nothing Then Exit While
                    lst.Add(madre)
                    actual = madre.padre_id
                End While
                Return lst
            End Get
        End Property

        ''' <summary>Es la categoría de ese id, o (con conPadres) una de sus hijas.</summary>
        Public Function ContieneId(categoria_id As Integer, conPadres As Boolean) As Boolean
            Return id = categoria_id OrElse (conPadres AndAlso vLstPadres.Exists(Function(c) c.id = categoria_id))
        End Function

        ''' <summary>La categoria con las de arriba en el arbol ("A -> B"); sola si no tiene padre.</summary>
        Public ReadOnly Property vNombreCompleto As String
            Get
                Dim padre = If(padre_id = 0, Nothing, ClsEnumerados.Instancia.lstClienteCategoria.Find(Function(c) c.id = padre_id))
                Return If(padre Is Nothing, categoria, padre.vNombreCompleto & " -> " & categoria)
            End Get
        End Property
    End Class

End Namespace
