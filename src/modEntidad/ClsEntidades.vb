Imports modEntities

Namespace Global.modEntidad

    ''' <summary>
    ''' Las operaciones sobre una entidad y sus proveedores: la busqueda de proveedores y el alta o
    ''' la modificacion del proveedor de la entidad (dentro de la transaccion de quien llama), y las ya registradas parecidas a una nueva.
    ''' </summary>
    Public Class ClsEntidades
        Inherits ClsMain

        Public Property Entidad As entidad

        Private _Proveedor As proveedor
        Public Property Proveedor As proveedor
            Get
                If _Proveedor Is Nothing Then _Proveedor = New proveedor
                Return _Proveedor
            End Get
            Set(value As proveedor)
                _Proveedor = value
            End Set
        End Property

        ''' <summary>El resultado de la ultima busqueda de proveedores.</summary>
        Public Property lstProveedor As New List(Of proveedor)

        ''' <summary>Busca los proveedores cuyo nombre contiene el filtro y, si se da, con ese legajo.</summary>
        Public Sub BuscarProveedores(filtro As String, legajo As String)
            lstProveedor = proveedor.FillListByFiltro(filtro, legajo, getConn)
        End Sub

        ''' <summary>
        ''' Guarda el proveedor segun su EstadoFila ("N" lo inserta, "M" lo actualiza) como proveedor
        ''' de la Entidad, si se dio, en la transaccion abierta de la sesion.
        ''' </summary>
        Public Sub UpdateProveedor()
            If Entidad IsNot Nothing Then Proveedor.entidad_id = Entidad.id
            Select Case Proveedor.EstadoFila
                Case "N" : Proveedor.Insert(getConn, gettrn)
                Case "M" : Proveedor.Update(getConn, gettrn)
            End Select
            Proveedor.EstadoFila = ""
        End Sub
        ''' <summary>
        ''' Shows the first ten of the similar entities found (and texto) and asks whether to use
        ''' one of them; True when the user says yes. False at once when none were found.
        ''' </summary>
        Public Function MostrarMensaje(lista As List(Of entidad), texto As String) As Boolean
            If lista.Count = 0 Then Return False
            Dim nombres = String.Join(vbNewLine, lista.Take(10).Select(Function(x) x.AyN & " (" & x.cuitOdni & ")")) & If(lista.Count > 10, vbNewLine & "...", "")
            Return MessageBox.Show("Se encontraron los siguientes registros con datos similares." & vbNewLine & "Desea usar alguno de ellos en vez de crear uno nuevo?" & vbNewLine & vbNewLine &
                                   nombres & If(texto <> "", vbNewLine & vbNewLine & texto, ""), "Registros similares", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        End Function

    End Class

End Namespace
