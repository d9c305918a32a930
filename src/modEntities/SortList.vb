Imports System.ComponentModel

Namespace Global.modEntities

    ''' <summary>Una lista para enlazar a una grilla que se ordena al hacer clic en una columna.</summary>
    Public Class SortList(Of T)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' Sort state reported back to BindingList through the Core properties below; ApplySortCore
        ''' sets all three together after each sort.
        ''' </summary>
        Private _ordenada As Boolean
        Private _propiedad As PropertyDescriptor
        Private _direccion As ListSortDirection

        ''' <summary>Sobre la lista dada, sin copiarla.</summary>
        Public Sub New(lista As List(Of T))
            ' The given list becomes Items, which is what lets ApplySortCore cast Items back to
            ' List(Of T); sorting therefore reorders the caller's list too.
            MyBase.New(lista)
        End Sub

        ''' <summary>
        ''' Returning True makes BindingList accept ApplySort calls, so a bound grid can sort by
        ''' column header.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides ReadOnly Property IsSortedCore As Boolean
            Get
                Return _ordenada
            End Get
        End Property

        Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
            Get
                Return _propiedad
            End Get
        End Property

        Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
            Get
                Return _direccion
            End Get
        End Property

        Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
            Dim items = CType(Me.Items, List(Of T))
            ' Keys come from PropertyDescriptor.GetValue on each item; LINQ ordering is stable, so
            ' items with equal values keep their previous relative order.
            Dim ordenados = If(direction = ListSortDirection.Ascending,
                               items.OrderBy(Function(x) prop.GetValue(x)).ToList,
                               items.OrderByDescending(Function(x) prop.GetValue(x)).ToList)
            ' The sorted copy is taken with ToList before the clear, so refilling the same list
            ' loses no items.
            items.Clear()
            items.AddRange(ordenados)
            _propiedad = prop
            _direccion = direction
            _ordenada = True
            ' A Reset with index -1 makes bound controls reread the whole list instead of single
            ' rows.
            OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Protected Overrides Sub RemoveSortCore()
            ' Only the flag is cleared: the items keep their sorted order, and the last property
            ' and direction stay stored.
            _ordenada = False
        End Sub
    End Class

End Namespace
