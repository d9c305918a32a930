Imports modEntities

Namespace Global.modStock

    ''' <summary>El arbol de rubros: cada rubro cuelga de su rubro padre.</summary>
    Public Class ClsRubro

        ''' <summary>Llena el arbol con los rubros dados, cada nodo con su rubro en el Tag.</summary>
        Public Shared Sub ArmarArbolRubros(tv As TreeView, lst As List(Of rubro), expandir As Boolean)
            tv.Nodes.Clear()
            AgregarHijos(tv.Nodes, lst, 0)
            If expandir Then tv.ExpandAll()
        End Sub

        Private Shared Sub AgregarHijos(nodos As TreeNodeCollection, lst As List(Of rubro), padre_id As Integer)
            For Each r In lst.Where(Function(x) x.rubro_padre_id = padre_id AndAlso x.id <> padre_id)
                Dim nodo = nodos.Add(r.id.ToString, r.descripcion)
                nodo.Tag = r
                AgregarHijos(nodo.Nodes, lst, r.id)
            Next
        End Sub

        ''' <summary>Los rubros de los nodos tildados, en todos los niveles del arbol.</summary>
        Public Shared Function getRubrosSeleccionados(tv As TreeView) As List(Of rubro)
            Dim lst As New List(Of rubro)
            If tv IsNot Nothing Then Tildados(tv.Nodes, lst)
            Return lst
        End Function

        Private Shared Sub Tildados(nodos As TreeNodeCollection, lst As List(Of rubro))
            For Each nodo As TreeNode In nodos
                If nodo.Checked Then lst.Add(nodo.Tag)
                Tildados(nodo.Nodes, lst)
            Next
        End Sub

    End Class

End Namespace
