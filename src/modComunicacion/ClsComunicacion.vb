Imports modEntities

Namespace Global.modComunicacion

    ''' <summary>The communications with a client: the one being written and its line.</summary>
    Public Class ClsComunicacion
        Inherits ClsMain

        Private ReadOnly sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.sesion = sesion
        End Sub

        Public Property Cliente As cliente

        Private _Comunicacion As comunicacion
        ''' <summary>The communication (a new one after setting Nothing).</summary>
        Public Property Comunicacion As comunicacion
            Get
                If _Comunicacion Is Nothing Then _Comunicacion = New comunicacion With {.EstadoFila = "N"}
                Return _Comunicacion
            End Get
            Set(value As comunicacion)
                _Comunicacion = value
                _Comunicacion_linea = Nothing
            End Set
        End Property

        Private _Comunicacion_linea As comunicacion_linea
        ''' <summary>The line being written in the communication.</summary>
        Public ReadOnly Property Comunicacion_linea As comunicacion_linea
            Get
                If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = New comunicacion_linea With {.Comunicacion = Comunicacion}
                Return _Comunicacion_linea
            End Get
        End Property

        ''' <summary>
        ''' In the session's transaction, stores the communication (new, "N", or changed, "U") and
        ''' then its line, tied to it; respuestaDe is the line this one answers (0 if none).
        ''' </summary>
        Public Sub PersistirComunicacion(respuestaDe As Integer)
            Dim c = Comunicacion_linea.Comunicacion
            If c.id = 0 OrElse c.EstadoFila = "N" Then
                If c.fecha_hora = Date.MinValue Then c.fecha_hora = FechaHora
                c.Insert(getConn, gettrn)
            ElseIf c.EstadoFila = "U" Then
                c.Update(getConn, gettrn)
            End If
            c.EstadoFila = ""
            With Comunicacion_linea
                .comunicacion_id = c.id
                If .entidad_id = 0 Then .entidad_id = c.entidad_id
                If .usuario_id = 0 Then .usuario_id = sesion.Usuario.id
                If .fechahora = Date.MinValue Then .fechahora = FechaHora
                .respuesta_id = respuestaDe
                If .id = 0 Then .Insert(getConn, gettrn) Else .Update(getConn, gettrn)
            End With
            c.lst_ComunicacionLinea = Nothing
        End Sub

    End Class

End Namespace
