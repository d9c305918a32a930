' Stand-in for the Zebra label printer (a device that cannot be had here): instead of sending
' each label's printer commands (ZPL) to the printer, it writes them, built from the stock units
' it is given, to a file in the folder that the program's setting names (My.Settings
' ImpresoraEtiqueta, or the one configurarImpresora was given); with the setting empty, to the
' Desktop. configurarImpresora chooses that folder instead of a printer.
Imports System.Configuration
Imports System.IO

Public Class ClsZebraPrinter

    Private Shared ajuste As String = "ImpresoraEtiqueta"
    Private Shared numero As Integer

    ''' <summary>The program's settings (base.My.MySettings.Default).</summary>
    Private Shared Function Ajustes() As ApplicationSettingsBase
        For Each a In AppDomain.CurrentDomain.GetAssemblies()
            Dim t = a.GetType("base.My.MySettings")
            If t IsNot Nothing Then Return CType(t.GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        Next
        Return Nothing
    End Function

    ''' <summary>Asks for the folder the labels go to and keeps it in the setting with that name.</summary>
    Public Shared Sub configurarImpresora(nombreAjuste As String)
        ajuste = nombreAjuste
        Using dlg As New FolderBrowserDialog With {.Description = "Carpeta de la impresora de etiquetas"}
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            Ajustes()(ajuste) = dlg.SelectedPath
            Ajustes().Save()
        End Using
    End Sub

    ''' <summary>One label with its bar code for each unit.</summary>
    Public Shared Sub ImprimirEtiquetas(tipoImpresora As String, productosStk As IEnumerable)
        Escribir(productosStk.Cast(Of Object).Select(Function(ps) EtiquetaCodigo(ps)))
    End Sub

    ''' <summary>That many labels with the unit's bar code.</summary>
    Public Shared Sub ImprimirEtiquetaBelvitix(productoStk As Object, cantidad As Integer)
        Escribir(Enumerable.Repeat(EtiquetaCodigo(productoStk), cantidad))
    End Sub

    ''' <summary>One label with its id as a bar code for each unit.</summary>
    Public Shared Sub ImprimirEtiquetaBelvitixIds(productosStk As IEnumerable)
        Escribir(productosStk.Cast(Of Object).Select(Function(ps) CStr("^XA^CI28" & vbLf & "^FO30,20^A0N,24,24^FD" & ps.descripcion & "^FS" & vbLf &
                                                                  "^FO30,55^BY2^BCN,70,Y,N,N^FD" & ps.id & "^FS" & vbLf & "^XZ")))
    End Sub

    Private Shared Function EtiquetaCodigo(ps As Object) As String
        Return CStr("^XA^CI28" & vbLf & "^FO30,20^A0N,28,28^FD" & ps.descripcion & "^FS" & vbLf & "^FO30,60^BY2^BCN,70,Y,N,N^FD" & ps.cod_bar & "^FS" & vbLf &
               "^FO30,170^A0N,24,24^FD$ " & Format(ps.v_PrecioPublico, "0.00") & "^FS" & vbLf & "^XZ")
    End Function

    ''' <summary>Writes the labels, one after the other, to a new etiquetas_*.zpl file in the printer's folder.</summary>
    Private Shared Sub Escribir(etiquetas As IEnumerable(Of String))
        Dim carpeta = CStr(Ajustes()(ajuste))
        If String.IsNullOrEmpty(carpeta) Then carpeta = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Directory.CreateDirectory(carpeta)
        numero += 1
        File.WriteAllText(Path.Combine(carpeta, "etiquetas_" & Date.Now.ToString("yyyyMMdd_HHmmss") & "_" & numero & ".zpl"), String.Join(vbLf, etiquetas) & vbLf)
    End Sub

End Class
