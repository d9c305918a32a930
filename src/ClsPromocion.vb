' Holds the promotion-related entities being edited and saves them inside the transaction that
' ClsMain exposes through getConn and gettrn. Marketing entries are searched in, and kept in step
' with, the shared cache in ClsEnumerados.Instancia. For that reason, Find_marketing and
' Persistir_marketing must agree on whether lst_marketing is that very list. FindPromociones
' gathers a product's promotion lines both directly and through its rubro ancestry, using
' lst_Rubros_Padres as a working list.
Imports modEntities
Imports modFunciones

Public Class ClsPromocion
    Inherits ClsMain

  
    ''' <summary>
    ''' Comma-separated rubro ids that FindPromociones builds for the rubro query, for example
    ''' "7,3".
    ''' </summary>
    Private list_rubro_id As String

    Private _Cuenta As cuenta
    Private _Marketing As marketing
    Private _Promocion As promocion
    Private _Producto As producto
    Private _Entidad As entidad
    Private _Promocion_linea As promocion_linea

    Private _lst_marketing As List(Of marketing)
    Private _lst_Rubros As List(Of rubro)
    Private _lst_Rubros_Padres As List(Of rubro)

    Private _lst_Promociones As List(Of promocion)

    Public Property Cuenta() As cuenta
        Get
            If _Cuenta Is Nothing Then
                _Cuenta = New cuenta()
            End If
            Return _Cuenta
        End Get
        Set(ByVal value As cuenta)
            _Cuenta = value
        End Set
    End Property
    Public Property Marketing() As marketing
        Get
            If _Marketing Is Nothing Then
                _Marketing = New marketing()
            End If
            Return _Marketing
        End Get
        Set(ByVal value As marketing)
            _Marketing = value
        End Set
    End Property
    Public Property Promocion() As promocion
        Get
            If _Promocion Is Nothing Then
                _Promocion = New promocion()
            End If
            Return _Promocion
        End Get
        Set(ByVal value As promocion)
            _Promocion = value
        End Set
    End Property

    Public Property Producto() As producto
        Get
            If _Producto Is Nothing Then
                _Producto = New producto()
            End If
            Return _Producto
        End Get
        Set(ByVal value As producto)
            _Producto = value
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
    Public Property Promocion_linea() As promocion_linea
        Get
            If _Promocion_linea Is Nothing Then
                _Promocion_linea = New promocion_linea()
            End If
            Return _Promocion_linea
        End Get
        Set(ByVal value As promocion_linea)
            _Promocion_linea = value
        End Set
    End Property
    Public Property lst_marketing As List(Of marketing)
        Get
            If _lst_marketing Is Nothing Then
                _lst_marketing = New List(Of marketing)
            End If
            Return _lst_marketing
        End Get
        Set(value As List(Of marketing))
            _lst_marketing = value
        End Set
    End Property
    ''' <summary>
    ''' Reads come from the shared ClsEnumerados rubro cache, so getArbolRubros works on, and
    ''' modifies, the cached rubro objects.
    ''' </summary>
    Public Property lst_Rubros As List(Of rubro)
        Get
            Return ClsEnumerados.Instancia.lst_Rubro
        End Get
        Set(value As List(Of rubro))
            _lst_Rubros = value
        End Set
    End Property

    Public Property lst_Rubros_Padres As List(Of rubro)
        Get
            If _lst_Rubros_Padres Is Nothing Then
                _lst_Rubros_Padres = New List(Of rubro)
            End If
            Return _lst_Rubros_Padres
        End Get
        Set(value As List(Of rubro))
            _lst_Rubros_Padres = value
        End Set
    End Property

    Public Property lst_Promociones As List(Of promocion)
        Get
            If _lst_Promociones Is Nothing Then
                _lst_Promociones = New List(Of promocion)
            End If
            Return _lst_Promociones
        End Get
        Set(value As List(Of promocion))
            _lst_Promociones = value
        End Set
    End Property

    ''' <summary>
    ''' Saves the header first, so a new promotion has its id before its lines are written. A line
    ''' marked "D" is deleted only when that id is nonzero. Every other line is stamped with the
    ''' header id and then inserted or updated.
    ''' </summary>
    Public Sub PersistirPromocion()
        Promocion.InsertUpdate(getConn, gettrn)

        For Each pl In Promocion.lstPromocionLinea
            If pl.EstadoFila = "D" And Promocion.id <> 0 Then
                pl.Delete(getConn, gettrn)
            Else
                pl.promocion_id = Promocion.id
                pl.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' An id of 0 means a new row: the id returned by Insert is kept, and the entry joins the
    ''' shared cache. It also joins lst_marketing unless that is the cache itself, as after an
    ''' unfiltered Find_marketing, which avoids a double add. A positive id marked "D" is deleted
    ''' and dropped from both lists. Otherwise the row is updated and its fecha and descripcion are
    ''' copied onto the cached entry with the same id.
    ''' </summary>
    Public Sub Persistir_marketing()

        With Marketing

            If .id = 0 Then
                .id = .Insert(getConn, gettrn)
                If Not Object.ReferenceEquals(Me.lst_marketing, ClsEnumerados.Instancia.lst_marketing) Then
                    Me.lst_marketing.Add(Me.Marketing)
                End If
                ClsEnumerados.Instancia.lst_marketing.Add(Me.Marketing)
            ElseIf .id > 0 Then
                If .EstadoFila = "D" Then
                    .Delete(getConn, gettrn)
                    Me.lst_marketing.Remove(Me.Marketing)
                    ClsEnumerados.Instancia.lst_marketing.Remove(Me.Marketing)
                Else
                    .Update(getConn, gettrn)
                    ClsEnumerados.Instancia.lst_marketing.Find(Function(x) x.id = Me.Marketing.id).fecha = Me.Marketing.fecha
                    ClsEnumerados.Instancia.lst_marketing.Find(Function(x) x.id = Me.Marketing.id).descripcion = Me.Marketing.descripcion
                End If
            End If
        End With

    End Sub


    ''' <summary>
    ''' Fills lst_marketing from the shared cache by a case-insensitive substring of descripcion, by
    ''' an inclusive fecha range when fecha_flag is set, or by both. With neither filter,
    ''' lst_marketing becomes the cache list itself rather than a copy. For example, desc "exp" with
    ''' fecha_flag False matches "Expo" but not "Feria".
    ''' </summary>
    Sub Find_marketing(ByVal desc As String, ByVal fecha_flag As Boolean, Optional ByVal fechadesde As Date = Nothing, Optional ByVal fechahasta As Date = Nothing)

        Dim desc_ As String = desc
        Dim fechadesde_ As Date = fechadesde
        Dim fechahasta_ As Date = fechahasta

        lst_marketing = Nothing
        If desc_ <> "" And fecha_flag = True Then
            lst_marketing = ClsEnumerados.Instancia.lst_marketing.Where(Function(t) t.descripcion.ToLower.Contains(desc_.ToLower) And t.fecha >= fechadesde_ And t.fecha <= fechahasta_).ToList
            Return
        End If
        If desc_ = "" And fecha_flag = True Then
            lst_marketing = ClsEnumerados.Instancia.lst_marketing.Where(Function(t) t.fecha >= fechadesde_ And t.fecha <= fechahasta_).ToList
            Return
        End If

        If desc_ <> "" And fecha_flag = False Then
            lst_marketing = ClsEnumerados.Instancia.lst_marketing.Where(Function(t) t.descripcion.ToLower.Contains(desc_.ToLower)).ToList
            Return
        End If
        lst_marketing = ClsEnumerados.Instancia.lst_marketing

    End Sub
    ''' <summary>
    ''' Queries products by code alone, passing neutral values for every other filter, and returns
    ''' the first match or Nothing when none is found.
    ''' </summary>
    Function FindProducto(ByVal cod As String) As producto
        Dim lst As List(Of producto) = New List(Of producto)
        lst = producto.FillListByFilter(getConn, "", cod, "", 0, "", Nothing, "", 0, 0, False, 0, False, False, Nothing, Nothing, False, Nothing, Nothing, "", 0, "", False, Nothing, Nothing, 0)
        If lst.Count > 0 Then
            Return lst(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Depth-first walk: each child of Id is added and then followed by its whole subtree, so every
    ''' rubro comes right after its parent. DescripcionModif holds the path. For example, with Id 0
    ''' and Separador "", a top rubro "A" stays "A" and its child "B" becomes "A -&gt; B".
    ''' </summary>
    Function getArbolRubros(ByVal Id As Integer, ByVal Separador As String) As List(Of rubro)

        Dim arbol_rubros As New List(Of rubro)

        For Each r In (From x In lst_Rubros Where x.rubro_padre_id = Id Select x).ToList
            r.DescripcionModif = Separador & r.descripcion
            arbol_rubros.Add(r)
            arbol_rubros.AddRange(getArbolRubros(r.id, r.DescripcionModif & " -> "))
        Next
        Return arbol_rubros

    End Function
    ''' <summary>
    ''' Returns lines matched by product, entity and an optional date range, passing product id 0
    ''' when prod is Nothing. With a product, lines tied to its rubro or any ancestor rubro are
    ''' appended. The result is ordered by descripcion, then tipo.
    ''' </summary>
    Public Function FindPromociones(ByVal vigente As Boolean, Optional ByVal prod As producto = Nothing, Optional ByVal entidad_id As Integer = 0, Optional ByVal fecha As Boolean = False, Optional ByVal fechadesde As Date = Nothing, Optional ByVal fechahasta As Date = Nothing) As List(Of promocion_linea)

        Dim lst As List(Of promocion_linea)

        If prod IsNot Nothing Then
            lst = promocion_linea.FillListByParameters(getConn, vigente, prod.id, entidad_id, fecha, fechadesde, fechahasta)
        Else
            lst = promocion_linea.FillListByParameters(getConn, vigente, 0, entidad_id, fecha, fechadesde, fechahasta)
        End If


        If prod IsNot Nothing Then
            ' For example, a product in rubro 7 whose parent 3 has rubro_padre_id 0 gives the
            ' parents list [7, 3] and the string "7,3,", which is trimmed to "7,3". The list
            ' always holds at least the product's rubro, so the trim never meets an empty string.
            list_rubro_id = ""
            listarRubrosPadres(prod.Rubro)
            For Each rp In lst_Rubros_Padres
                list_rubro_id += rp.id & ","
            Next
            list_rubro_id = list_rubro_id.Remove(list_rubro_id.Length - 1, 1)

            lst.AddRange(promocion_linea.FillListByRubro(getConn, list_rubro_id, vigente, entidad_id, fecha, fechadesde, fechahasta))
        End If

        Return lst.OrderBy(Function(l) l.descripcion).ThenBy(Function(l) l.tipo).ToList

    End Function
    ''' <summary>
    ''' Fills lst_Rubros_Padres with rp followed by its ancestors, up to the one whose
    ''' rubro_padre_id is 0. Each recursive call clears, refills and returns the same field. The
    ''' result is therefore copied into padres before the field is cleared again; otherwise AddRange
    ''' would read the list being rebuilt.
    ''' </summary>
    Private Function listarRubrosPadres(ByVal rp As rubro) As List(Of rubro)
        lst_Rubros_Padres.Clear()
        If rp.rubro_padre_id = 0 Then
            lst_Rubros_Padres.Add(rp)
        Else
            Dim padres As New List(Of rubro)(listarRubrosPadres(rp.Rubro_padre))
            lst_Rubros_Padres.Clear()
            lst_Rubros_Padres.Add(rp)
            lst_Rubros_Padres.AddRange(padres)
        End If
        Return lst_Rubros_Padres
    End Function
    ''' <summary>
    ''' Checks a discount, with signs ignored, against the MAXIMO PORCENTAJE PROMOCION parameter,
    ''' which defaults to "5", and shows a message when the discount exceeds it. An empty or
    ''' non-positive parameter accepts any discount. The string value is used through implicit
    ''' numeric conversion.
    ''' </summary>
    Public Function ControlarPorcentaje(ByVal importe As Decimal, ByVal descuento As Decimal, ByVal tipo As String) As Boolean
        importe = Math.Abs(importe)
        descuento = Math.Abs(descuento)
        Dim maximo_porcentaje As String = parametro.GetValor("MAXIMO PORCENTAJE PROMOCION", "5", "Maximo Porcentaje de Promocion")
        If maximo_porcentaje <> "" Then
            If maximo_porcentaje > 0 Then
                If tipo = "PORCENTAJE" Then
                    If Convert.ToDouble(descuento) <= maximo_porcentaje Then
                        Return True
                    Else
                        MessageBox.Show("El porcentaje de descuento no puede ser mayor al " + maximo_porcentaje.ToString + "%.")
                        Return False
                    End If

                Else
                    ' For an amount discount, the cap is that percentage of importe: with 5 and an
                    ' importe of 200 the cap is 10, so a descuento of 12 is refused.
                    Dim maximo_importe As Decimal = (maximo_porcentaje * importe) / 100
                    If descuento <= maximo_importe Then
                        Return True
                    Else
                        MessageBox.Show("El descuento no puede ser mayor a $" + (Math.Round(maximo_importe, 2).ToString) + ".")
                        Return False
                    End If

                End If

            End If
            Return True
        Else
            Return True
        End If

    End Function

End Class
