Imports modEntities

Namespace Global.modEstilos

    ''' <summary>El aspecto comun de los formularios y los colores con nombre.</summary>
    Public Class ClsEstilo

        Private Shared ReadOnly Colores As New Dictionary(Of String, Color) From {
            {"SEMAFORO_ROJO", Color.Firebrick},
            {"SEMAFORO_VERDE", Color.ForestGreen},
            {"GRILLA_ALTERNADA", Color.AliceBlue}}

        Public Shared Sub AplicarEstilo(frm As Control, sesion As ClsVariablesSesion)
            For Each c As Control In frm.Controls
                If TypeOf c Is DataGridView Then
                    CType(c, DataGridView).AlternatingRowsDefaultCellStyle.BackColor = Colores("GRILLA_ALTERNADA")
                End If
                AplicarEstilo(c, sesion)
            Next
        End Sub

        ''' <summary>Asigna a la propiedad del control el valor con ese nombre.</summary>
        Public Shared Sub AplicarPropiedad(ctrl As Control, propiedad As String, nombre As String)
            ctrl.GetType.GetProperty(propiedad).SetValue(ctrl, Colores(nombre))
        End Sub

    End Class

End Namespace
