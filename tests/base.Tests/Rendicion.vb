Imports OfficeOpenXml

''' <summary>Response files in the layouts that ClsRendiciones reads, in a folder on the Desktop.</summary>
Public Module Rendicion

    Public ReadOnly Property Escritorio As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End Get
    End Property

    Public Function Carpeta(nombre As String) As String
        Dim ruta = Path.Combine(Escritorio, nombre)
        If Directory.Exists(ruta) Then Directory.Delete(ruta, True)
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>A Nuevo Banco del Chaco detail line: DNI, amount in cents, date, and P when debited.</summary>
    Public Function LineaNbch(dni As String, centavos As Long, fecha As Date, estado As String) As String
        Return "000081".PadRight(80) & dni.PadLeft(15, "0"c) & "001" & centavos.ToString.PadLeft(15, "0"c) &
               fecha.ToString("yyyyMMdd") & estado & "DEBITO INFORMADO".PadRight(30)
    End Function

    ''' <summary>A TUYA card detail line: invoice id as reference, amount, and the error code.</summary>
    Public Function LineaTuya(facturaId As Integer, pesos As Integer, codigoError As String) As String
        Return "0001234567".PadRight(13) & "2" & "5046200011112222" & facturaId.ToString.PadLeft(12, "0"c) & "001003" & "01" &
               pesos.ToString.PadLeft(9, "0"c) & "00" & "12/26" & "P" & codigoError & New String("0"c, 16)
    End Function

    Public Sub ExcelCompaniaFinanciera(ruta As String, ParamArray filas()() As Object)
        Using pkg As New ExcelPackage
            Dim hoja = pkg.Workbook.Worksheets.Add("Hoja1")
            Dim titulos = {"IDENTIFICADOR DEBITO", "MONTO", "DEBITADO", "COMENTARIO"}
            For c = 0 To 3
                hoja.Cells(1, c + 1).Value = titulos(c)
            Next
            For r = 0 To filas.Length - 1
                For c = 0 To 3
                    hoja.Cells(r + 2, c + 1).Value = filas(r)(c)
                Next
            Next
            pkg.SaveAs(New FileInfo(ruta))
        End Using
    End Sub

    Public Sub CsvColumbia(ruta As String, ParamArray filas() As String)
        File.WriteAllLines(ruta, {"ID OPERACION;ID SECUNDARIO;CBU;RESULTADO;CODIGO RESULTADO;ENVIADO;IMPORTE COBRADO"}.Concat(filas))
    End Sub

    ''' <summary>A Macro reversal line: CUIL or DNI, invoice id, date, and the amount in cents.</summary>
    Public Function LineaReversionMacro(cuil As String, facturaId As Integer, fecha As Date, centavos As Long) As String
        Return New String(" "c, 44) & cuil.PadRight(22) & facturaId.ToString.PadRight(15) & New String(" "c, 6) & fecha.ToString("yyyyMMdd") & "   " & centavos.ToString.PadLeft(13, "0"c)
    End Function

End Module
