Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class empresa
        Public Property id As Integer
        Public Property razonsocial As String
        Public Property cuit As String
        Public Property marca As String
        Public Property condicion_iva As String

        Public Sub FillByempresa(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM empresa WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>Datos adicionales, como "nombre=valor" por línea (nombre_campo_cuit).</summary>
        Public Property adicionales As String = ""

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        ''' <summary>True if the extra has that value, alone or among others separated by commas.</summary>
        Public Function hasAdicional(nombre As String, valor As Object) As Boolean
            Return getAdicional(nombre).Split(","c).Any(Function(v) v.Trim = CStr(valor))
        End Function
    End Class

End Namespace
