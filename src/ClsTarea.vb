' Saves tasks, one at a time or as a list, through the connection and transaction that ClsMain
' exposes. PersistirListaTareas owns a single transaction for the whole list. PersistirTarea
' either owns its own transaction or joins the caller's, depending on guardar.
Imports modEntities

Public Class ClsTarea
    Inherits ClsMain

    Private _Tarea As tarea
    Private _Entidad As entidad
    Private _Usuario As usuario
    Private _Tarea_Categoria As tarea_categoria
    Private _Comunicacion As New comunicacion

    Private _lst_Tarea As List(Of tarea)
    Private _lst_TareaUsuario As List(Of tarea)

    Private _Tarea_tarea_Finalizacion As tarea_tarea_finalizacion

    Public Property Tarea() As tarea
        Get
            If _Tarea Is Nothing Then
                _Tarea = New tarea()
            End If
            Return _Tarea
        End Get
        Set(ByVal value As tarea)
            _Tarea = value
        End Set
    End Property
    Public Property Entidad() As entidad
        Get
            If _Entidad Is Nothing Then
                _Entidad = New entidad()
            End If
            Return _Entidad
        End Get
        Set(ByVal value As entidad)
            _Entidad = value
        End Set
    End Property

    Public Property Comunicacion() As comunicacion
        Get
            If _Comunicacion Is Nothing Then
                _Comunicacion = New comunicacion()
            End If
            Return _Comunicacion
        End Get
        Set(ByVal value As comunicacion)
            _Comunicacion = value
        End Set
    End Property
    Public Property Tarea_categoria() As tarea_categoria
        Get
            If _Tarea_Categoria Is Nothing Then
                _Tarea_Categoria = New tarea_categoria()
            End If
            Return _Tarea_Categoria
        End Get
        Set(ByVal value As tarea_categoria)
            _Tarea_Categoria = value
        End Set
    End Property
    Public Property Usuario() As usuario
        Get
            If _Usuario Is Nothing Then
                _Usuario = New usuario()
            End If
            Return _Usuario
        End Get
        Set(ByVal value As usuario)
            _Usuario = value
        End Set
    End Property

 
    Public Property lst_TareaUsuario As List(Of tarea)
        Get
            If _lst_TareaUsuario Is Nothing Then
                _lst_TareaUsuario = New List(Of tarea)
            End If
            Return _lst_TareaUsuario
        End Get
        Set(value As List(Of tarea))
            _lst_TareaUsuario = value
        End Set
    End Property
    Public Property lst_Tarea As List(Of tarea)
        Get
            If _lst_Tarea Is Nothing Then
                _lst_Tarea = New List(Of tarea)
            End If
            Return _lst_Tarea
        End Get
        Set(value As List(Of tarea))
            _lst_Tarea = value
        End Set
    End Property
    ''' <summary>
    ''' Writes every task in one transaction; any failure rolls back all of it, shows the message
    ''' and returns False. Tasks marked "N" are inserted along with a new comunicacion and
    ''' comunicacion line, in that order, because each Insert returns the id that the next row
    ''' stores. Tasks marked "U" are updated, and tasks in any other state are skipped.
    ''' </summary>
    Function PersistirListaTareas(ByRef list_tarea As List(Of tarea)) As Boolean

        Me.IniciarTrn()
        Try
            For Each tarea As tarea In list_tarea
                If tarea.EstadoFila = "N" Then
                    Try
                        tarea.Comunicacion_linea.Comunicacion.fecha_hora = ClsMain.FechaHora
                        tarea.Comunicacion_linea.comunicacion_id = tarea.Comunicacion_linea.Comunicacion.Insert(getConn, gettrn)
                        tarea.Comunicacion_linea.fechahora = ClsMain.FechaHora
                        tarea.comunicacion_linea_id = tarea.Comunicacion_linea.Insert(getConn, gettrn)
                        tarea.fecha_hora = ClsMain.FechaHora
                        tarea.Insert(getConn, gettrn)
                        ' Skips the "U" check for a task that was just inserted.
                        Continue For
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show(ex.Message)
                        Return False
                    End Try
                End If
                If tarea.EstadoFila = "U" Then
                    Try
                        tarea.Update(getConn, gettrn)
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show(ex.Message)
                        Return False
                    End Try
                End If
            Next

            gettrn.Commit()
            Return True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' With guardar True, the default, it opens its own transaction, commits or rolls it back, and
    ''' reports errors in a message box. With guardar False it runs inside the caller's transaction
    ''' and rethrows a failure as a new Exception carrying only the message, leaving the rollback to
    ''' the caller.
    ''' </summary>
    Function PersistirTarea(Optional ByVal guardar As Boolean = True) As Boolean

        If guardar Then
            IniciarTrn()
        End If
        Try
            ' An id of 0 marks a new task: it is stamped with the current time, inserted, and
            ' added to its comunicacion line's lst_Tarea so the in-memory line lists it.
            If Tarea.id = 0 Then
                With Tarea
                    .fecha_hora = ClsMain.FechaHora
                    .Insert(getConn, gettrn)
                    .Comunicacion_linea.lst_Tarea.Add(Tarea)
                End With
            Else
                Tarea.Update(getConn, gettrn)
            End If
            If guardar Then gettrn.Commit()
            Return True
        Catch ex As Exception
            If guardar Then
                gettrn.Rollback()
                MessageBox.Show(ex.Message)
            Else
                Throw New Exception(ex.Message)
            End If
            Return False
        End Try

    End Function

 
End Class
