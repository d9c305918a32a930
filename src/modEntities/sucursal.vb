Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class sucursal
        Public Property id As Integer
        Public Property nombre As String
        Public Property nro As Integer
        Public Property entidad_id As Integer
        Public Property empresa_id As Integer

        Public Sub FillBysucursal(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM sucursal WHERE id = @p0", conn, id)
        End Sub

        ' Issue 7: el icono de las pantallas de la sucursal.
        Public Property pic_icon As Byte()

        ' Issue 11: stock.
        Public ReadOnly Property lst_Sector As List(Of sector)
            Get
                Return ClsDatos.Lista(Of sector)("SELECT * FROM sector WHERE sucursal_id = @p0 ORDER BY nombre", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>La empresa y la sucursal ("MUTUAL EJEMPLO - CASA CENTRAL").</summary>
        Public ReadOnly Property v_EmpresaSucursal As String
            Get
                If id = 0 Then Return nombre
                Return If(ClsEnumerados.Instancia.Empresas.Find(Function(e) e.id = empresa_id)?.razonsocial, "") & " - " & nombre
            End Get
        End Property
    End Class

End Namespace
