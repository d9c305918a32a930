Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A client's nutrition data; its key is the client's id.</summary>
    Public Class cliente_nutricional
        ''' <summary>
        ''' Holds the client's id rather than a generated key. Because of that, InsertUpdate cannot
        ''' use 0 to tell new from stored and checks the table instead.
        ''' </summary>
        Public Property cliente_nutricional_id As Integer
        Public Property peso As Decimal
        Public Property estatura As Decimal
        Public Property diagnostico_nutricional As String = ""
        Public Property diagnostico_medico As String = ""
        Public Property medico_tratante As String = ""
        Public Property observaciones As String = ""
        Public Property experiencia_dietas As String = ""
        Public Property ingesta_alimentos_actual As String = ""
        Public Property tipo_dieta As String = ""
        Public Property alimentos_restringidos As String = ""
        Public Property EstadoFila As String = ""

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' Counts rows with this key: 0 means insert, any other count means update.
            If CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM cliente_nutricional WHERE cliente_nutricional_id = @p0", conn, cliente_nutricional_id)) = 0 Then
                ClsDatos.Insertar(Me, "cliente_nutricional", conn, trn)
            Else
                ' The key column is named explicitly because this table's key is not "id".
                ClsDatos.Actualizar(Me, "cliente_nutricional", conn, trn, "cliente_nutricional_id")
            End If
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Deletes by the client key with a direct statement.
            ClsDatos.Ejecutar("DELETE FROM cliente_nutricional WHERE cliente_nutricional_id = @p0", conn, trn, cliente_nutricional_id)
        End Sub

        ''' <summary>The body mass index: weight (kg) over height (m) squared.</summary>
        Public Shared Function getIMC(peso As Decimal, estatura As Decimal) As Decimal
            ' A height of 0 or less returns 0, which avoids a division by zero.
            ' getDiagnosticoNutricional treats that 0 as no diagnosis.
            If estatura <= 0 Then Return 0
            ' Math.Round on Decimal rounds halves to even by default. Example: peso 70 and
            ' estatura 1.75 give 70 / 3.0625 = 22.857…, stored as 22.86.
            Return Math.Round(peso / (estatura * estatura), 2)
        End Function

        Public Shared Function getDiagnosticoNutricional(imc As Decimal) As String
            ' Thresholds are checked from low to high, and each boundary falls in the upper band.
            ' 18.5 is NORMAL, 25 is SOBREPESO, 30 is OBESIDAD, and 22.86 is NORMAL.
            If imc <= 0 Then Return ""
            If imc < 18.5D Then Return "BAJO PESO"
            If imc < 25 Then Return "NORMAL"
            If imc < 30 Then Return "SOBREPESO"
            Return "OBESIDAD"
        End Function
    End Class

End Namespace
