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


        Private colorFondo, colorTexto, colorLink, colorResaltado As Color

        ''' <summary>The colours the dialogs are drawn with; Color.Empty leaves the panel's own.</summary>
        Public Sub SetearColoresDialogos(fondo As Color, texto As Color, link As Color, resaltado As Color)
            colorFondo = fondo
            colorTexto = texto
            colorLink = link
            colorResaltado = resaltado
        End Sub

        ''' <summary>The client's communications, as CargarComunicacionesCliente read them.</summary>
        Public Property lstComunicacion As New List(Of comunicacion)

        ''' <summary>
        ''' Reads the client's communications started between the dates, the latest first; of that
        ''' state (its name) and kind, where given ("" and 0 do not filter).
        ''' </summary>
        Public Sub CargarComunicacionesCliente(desde As Date, hasta As Date, estado As String, comunicacion_cat_id As Integer)
            lstComunicacion = ClsDatos.Lista(Of comunicacion)("SELECT c.* FROM comunicacion c LEFT JOIN comunicacion_estado e ON e.id = c.comunicacion_estado_id" &
                                                             " WHERE c.entidad_id = @p0 AND DATE(c.fecha_hora) BETWEEN @p1 AND @p2 AND (@p3 = '' OR e.nombre = @p3) AND (@p4 = 0 OR c.comunicacion_cat_id = @p4)" &
                                                             " ORDER BY c.fecha_hora DESC, c.id DESC", getConn, Cliente.entidad_id, desde.Date, hasta.Date, If(estado, ""), comunicacion_cat_id)
        End Sub

        ''' <summary>
        ''' The reasons under padre_id (0: from the root) of that kind ("" any), each followed by
        ''' those under it, with descripcionModif its path ("prefijo -> RECLAMO -> ENTREGA").
        ''' </summary>
        Public Function getArbolMotivos(padre_id As Integer, prefijo As String, tipo As String) As List(Of motivo)
            Dim lst As New List(Of motivo)
            For Each m In ClsDatos.Lista(Of motivo)("SELECT * FROM motivo WHERE padre_id = @p0 AND (@p1 = '' OR tipo = @p1) AND id <> padre_id ORDER BY nombre", getConn, padre_id, If(tipo, ""))
                m.descripcionModif = If(prefijo = "", "", prefijo & " -> ") & m.nombre
                lst.Add(m)
                lst.AddRange(getArbolMotivos(m.id, m.descripcionModif, tipo))
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Draws the lines of the communication in the panel, oldest first: for each, its date and
        ''' time, and a box with who wrote it and about whom, its rating in stars, what was said
        ''' (highlighted where it holds the filter) and a link to its tasks. lineas "TODAS" draws
        ''' every line; linea_id, when given, only that one.
        ''' </summary>
        Public Sub DibujarDialogos(panel As Panel, estrella As Image, filtro As String, resaltado As Color, lineas As String, linea_id As Integer)
            panel.Controls.Clear()
            Dim y = 5
            For Each l In Comunicacion.lst_ComunicacionLinea.Where(Function(x) lineas = "TODAS" OrElse linea_id = 0 OrElse x.id = linea_id).OrderBy(Function(x) x.fechahora).ThenBy(Function(x) x.id)
                Dim lblFecha As New Label With {.Name = "lblFechaHora", .AutoSize = True, .Text = l.fechahora.ToString("g"), .Top = y}
                panel.Controls.Add(lblFecha)
                lblFecha.Left = panel.Width - lblFecha.Width - 40
                y += lblFecha.Height + 2
                Dim caja As New Panel With {.Left = 10, .Top = y, .Width = panel.Width - 40, .BorderStyle = BorderStyle.FixedSingle}
                If colorFondo <> Color.Empty Then caja.BackColor = colorFondo
                If colorTexto <> Color.Empty Then caja.ForeColor = colorTexto
                Dim lblEntidad As New Label With {.Name = "lblEntidad", .AutoSize = True, .Top = 3, .Text = l.Usuario.ApeyNom}
                Dim lblPara As New Label With {.Name = "lblPara", .AutoSize = True, .Top = 3, .Text = "sobre " & l.Entidad.AyN & If(l.Motivo.id > 0, " - " & l.Motivo.nombre, "")}
                caja.Controls.Add(lblEntidad)
                caja.Controls.Add(lblPara)
                lblEntidad.Left = 5
                lblPara.Left = lblEntidad.Right + 5
                Dim estrellas = CInt(Val(l.valoracion))
                For i = 0 To estrellas - 1
                    caja.Controls.Add(New PictureBox With {.Image = estrella, .SizeMode = PictureBoxSizeMode.StretchImage, .Size = New Size(14, 14), .Top = 22, .Left = 5 + i * 16})
                Next
                Dim txt As New TextBox With {.Name = "txtObservaciones", .Multiline = True, .ReadOnly = True, .BorderStyle = BorderStyle.None, .Left = 5, .Top = 40,
                                             .Width = caja.Width - 20, .Text = l.observaciones, .Font = New Font("Verdana", 8)}
                txt.Height = Math.Max(15, TextRenderer.MeasureText(l.observaciones, txt.Font, New Size(txt.Width, 0), TextFormatFlags.WordBreak).Height + 4)
                If filtro <> "" AndAlso l.observaciones.ToUpper.Contains(filtro.ToUpper) Then txt.BackColor = resaltado Else txt.BackColor = caja.BackColor
                caja.Controls.Add(txt)
                Dim tareas = l.lst_Tarea
                Dim lkl As New LinkLabel With {.Name = "lklVerTareas", .AutoSize = True, .Top = txt.Bottom + 3, .Text = "Tareas (" & tareas.Count & ")", .Enabled = tareas.Count > 0}
                If colorLink <> Color.Empty Then lkl.LinkColor = colorLink
                AddHandler lkl.LinkClicked, Sub() MessageBox.Show(String.Join(vbNewLine, tareas.Select(Function(t) t.fecha_hora_tarea.ToString("g") & " " & t.estado & ": " & t.descripcion)), "Tareas")
                caja.Controls.Add(lkl)
                lkl.Left = caja.Width - lkl.Width - 10
                caja.Height = lkl.Bottom + 5
                panel.Controls.Add(caja)
                y = caja.Bottom + 8
            Next
        End Sub
    End Class

End Namespace
