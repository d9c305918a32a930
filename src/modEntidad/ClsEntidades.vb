Imports modEntities

Namespace Global.modEntidad

    ''' <summary>People and companies: finding those already recorded.</summary>
    Public Class ClsEntidades
        Inherits ClsMain

        Public Property Entidad As entidad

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
