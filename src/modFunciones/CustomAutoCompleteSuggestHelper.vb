Imports Telerik.WinControls.UI

Namespace Global.modFunciones

    ''' <summary>
    ''' Sugiere los items de una lista desplegable por lo escrito sin mirar acentos ni mayusculas:
    ''' "aprobacion" sugiere "APROBACIÓN".
    ''' </summary>
    Public Class CustomAutoCompleteSuggestHelper
        Inherits AutoCompleteSuggestHelper

        Public Sub New(owner As RadDropDownListElement)
            MyBase.New(owner)
        End Sub

        Public Overrides Function Coincide(textoItem As String, escrito As String) As Boolean
            Return MyBase.Coincide(FuncUtiles.SinCaracteresEspeciales(textoItem), FuncUtiles.SinCaracteresEspeciales(escrito))
        End Function

    End Class

End Namespace
