Imports modEntities

Namespace Global.modGeografia

    ''' <summary>Llena los combos de país, provincia y localidad, cada uno según el anterior.</summary>
    Public Class ClsGeografia

        ''' <summary>Las provincias del país, mostradas por nombre con su id como valor.</summary>
        Public Sub FillcbxbyProvincias(cbx As ComboBox, pais As pais)
            cbx.DisplayMember = "nombre"
            cbx.ValueMember = "id"
            cbx.DataSource = provincia.FillListByPais(pais.id, ClsVariablesSesion.Instancia.getConn)
        End Sub

        ''' <summary>Las localidades de la provincia, mostradas por nombre con su id como valor.</summary>
        Public Sub FillcbxbyLocalidades(cbx As ComboBox, provincia As provincia)
            cbx.DisplayMember = "nombre"
            cbx.ValueMember = "id"
            cbx.DataSource = localidad.FillListByProvincia(provincia.id, ClsVariablesSesion.Instancia.getConn)
        End Sub

    End Class

End Namespace
