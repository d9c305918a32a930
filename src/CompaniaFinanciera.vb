''' <summary>
''' Plain container of ten string properties for one debit line: identifier, CUIL, name, document,
''' amount, period, debited flag, comment and two optional values, all Nothing until set.
''' </summary>
Public Class CompaniaFinanciera
    Public Property IDENTIFICADOR_DEBITO As String

    Public Property CUIL As String

    Public Property NOMBRE_APELLIDO As String

    Public Property NUMERO_DOCUMENTO As String

    Public Property MONTO As String

    Public Property PERIODO_ABONADO As String

    Public Property DEBITADO As String

    Public Property COMENTARIO As String

    Public Property DATO_OPCIONAL As String

    Public Property DATO_OPCIONAL_2 As String

End Class
