Imports System.Runtime.CompilerServices

Namespace Global.modFunciones

    Public Module FuncUtiles

        ''' <summary>
        ''' Completa el texto con el caracter hasta el largo pedido, a la izquierda (numeros) o a
        ''' la derecha (textos); un texto mas largo se corta al largo, como piden los campos de
        ''' ancho fijo.
        ''' </summary>
        <Extension()>
        Public Function CerosAIzq(cadena As String, largo As Integer, Optional caracter As String = "0", Optional izquierda As Boolean = True) As String
            Dim c As Char = If(String.IsNullOrEmpty(caracter), "0"c, caracter(0))
            cadena = If(cadena, "")
            If izquierda Then Return Right(cadena.PadLeft(largo, c), largo)
            Return Left(cadena.PadRight(largo, c), largo)
        End Function

        ''' <summary>
        ''' Arma una ventana con la barra (en cero) y la etiqueta dadas; quien llama la muestra y
        ''' avanza. Al cerrarse la ventana las suelta, asi se pueden usar en otra.
        ''' </summary>
        Public Function FormularioProgreso(barra As ProgressBar, etiqueta As Label) As Form
            Dim frm As New Form With {.Text = "Procesando...", .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False,
                                      .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(420, 110), .TopMost = True}
            etiqueta.Dock = DockStyle.Top
            etiqueta.Height = 30
            barra.Dock = DockStyle.Top
            barra.Value = barra.Minimum
            frm.Controls.Add(barra)
            frm.Controls.Add(etiqueta)
            AddHandler frm.FormClosing, Sub() frm.Controls.Clear()
            Return frm
        End Function

        ''' <summary>Muestra una ventana de espera con el mensaje; se cierra con CerrarBarraDeProgreso.</summary>
        Public Function CargarBarraDeProgreso(Optional mensaje As String = "Procesando, espere por favor...") As Form
            Dim frm = FormularioProgreso(New ProgressBar With {.Style = ProgressBarStyle.Marquee}, New Label With {.Text = mensaje})
            frm.Show()
            Application.DoEvents()
            Return frm
        End Function

        Public Sub CerrarBarraDeProgreso(frm As Form)
            If frm IsNot Nothing AndAlso Not frm.IsDisposed Then frm.Close()
        End Sub

        ''' <summary>
        ''' Exporta las columnas visibles de la grilla a un libro de Excel en el Escritorio,
        ''' nombrado por la grilla y la hora (con un numero si ya existe); devuelve True al guardarlo.
        ''' </summary>
        Public Function DataGridView2Excel(dgv As DataGridView) As Boolean
            Dim cols = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
            Using pkg As New OfficeOpenXml.ExcelPackage
                Dim hoja = pkg.Workbook.Worksheets.Add("Hoja1")
                For i = 0 To cols.Count - 1
                    hoja.Cells(1, i + 1).Value = cols(i).HeaderText
                    hoja.Cells(1, i + 1).Style.Font.Bold = True
                Next
                For r = 0 To dgv.Rows.Count - 1
                    For i = 0 To cols.Count - 1
                        Dim valor = dgv.Rows(r).Cells(cols(i).Index).Value
                        hoja.Cells(r + 2, i + 1).Value = If(TypeOf valor Is String OrElse TypeOf valor Is Date OrElse IsNumeric(valor), valor, dgv.Rows(r).Cells(cols(i).Index).FormattedValue)
                    Next
                Next
                Dim nombre = IO.Path.Combine(Global.base.My.Computer.FileSystem.SpecialDirectories.Desktop, dgv.Name & "_" & Date.Now.ToString("yyyyMMdd_HHmmss"))
                Dim n = 1
                While IO.File.Exists(nombre & If(n = 1, "", "_" & n) & ".xlsx")
                    n += 1
                End While
                pkg.SaveAs(New IO.FileInfo(nombre & If(n = 1, "", "_" & n) & ".xlsx"))
            End Using
            Return True
        End Function

        ''' <summary>Exporta las columnas visibles de la grilla a nombreArchivo.csv en el Escritorio (separado por ";").</summary>
        Public Function ExportDataGridViewToCSV(dgv As DataGridView, nombreArchivo As String) As Boolean
            Dim cols = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
            Dim campo = Function(t As String) """" & If(t, "").Replace("""", """""") & """"
            Dim sb As New Text.StringBuilder
            sb.AppendLine(String.Join(";", cols.Select(Function(c) campo(c.HeaderText))))
            For Each fila As DataGridViewRow In dgv.Rows
                sb.AppendLine(String.Join(";", cols.Select(Function(c) campo(CStr(fila.Cells(c.Index).FormattedValue)))))
            Next
            IO.File.WriteAllText(IO.Path.Combine(Global.base.My.Computer.FileSystem.SpecialDirectories.Desktop, nombreArchivo & ".csv"), sb.ToString, Text.Encoding.UTF8)
            Return True
        End Function

        ''' <summary>
        ''' Escribe el texto en la ruta con ese nombre y extension, agregando al final o
        ''' reemplazando; con mostrarDialogo pide antes la ruta (filtro del dialogo), con abrir lo
        ''' abre al terminar y con un mensaje lo avisa.
        ''' </summary>
        Public Sub CrearArchivoTxt(mostrarDialogo As Boolean, filtro As String, ruta As String, texto As String, nombreArchivo As String, extension As String,
                                   codificacion As Text.Encoding, abrir As Boolean, agregar As Boolean, mensaje As String)
            Dim archivo = IO.Path.Combine(ruta, If(nombreArchivo.EndsWith(extension), nombreArchivo, nombreArchivo & extension))
            If mostrarDialogo Then
                Using dlg As New SaveFileDialog With {.Filter = If(filtro = "", "Texto|*" & extension, filtro), .InitialDirectory = ruta, .FileName = IO.Path.GetFileName(archivo)}
                    If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
                    archivo = dlg.FileName
                End Using
            End If
            Global.base.My.Computer.FileSystem.WriteAllText(archivo, texto, agregar, If(codificacion, Text.Encoding.Default))
            If abrir Then Process.Start(archivo)
            If mensaje <> "" Then MessageBox.Show(mensaje)
        End Sub

        ''' <summary>
        ''' Escribe las celdas como CSV, una linea por fila y en cada una las columnas en su orden,
        ''' unidas por el separador; con encabezado, la primera linea lleva los nombres de las
        ''' columnas. Con mostrarDialogo pide la ruta (con ese titulo); si no, va al Escritorio.
        ''' </summary>
        Public Sub CrearArchivoCsv(filas As List(Of Global.base.ObjetoFilaCsv), separador As String, mostrarDialogo As Boolean, titulo As String, nombreArchivo As String,
                                   Optional encabezado As Boolean = True, Optional extension As String = ".csv")
            Dim columnas = filas.GroupBy(Function(f) f.columnaOrden).OrderBy(Function(g) g.Key).Select(Function(g) g.First.columnaNombre).ToList
            Dim lineas = filas.GroupBy(Function(f) f.filaOrden).OrderBy(Function(g) g.Key).
                         Select(Function(g) String.Join(separador, g.OrderBy(Function(c) c.columnaOrden).Select(Function(c) c.valor))).ToList
            EscribirCsv(If(encabezado, {String.Join(separador, columnas)}.Concat(lineas), lineas), mostrarDialogo, titulo, nombreArchivo, extension)
        End Sub

        ''' <summary>Como la de celdas, con las columnas visibles de la grilla (en el orden en que se ven) y sus filas.</summary>
        Public Sub CrearArchivoCsv(dgv As DataGridView, separador As String, mostrarDialogo As Boolean, titulo As String, nombreArchivo As String,
                                   Optional encabezado As Boolean = True, Optional extension As String = ".csv")
            Dim cols = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
            Dim lineas = dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
                         Select(Function(r) String.Join(separador, cols.Select(Function(c) CStr(r.Cells(c.Index).FormattedValue)))).ToList
            EscribirCsv(If(encabezado, {String.Join(separador, cols.Select(Function(c) c.HeaderText))}.Concat(lineas), lineas), mostrarDialogo, titulo, nombreArchivo, extension)
        End Sub

        Private Sub EscribirCsv(lineas As IEnumerable(Of String), mostrarDialogo As Boolean, titulo As String, nombreArchivo As String, extension As String)
            Dim archivo = IO.Path.Combine(Global.base.My.Computer.FileSystem.SpecialDirectories.Desktop, nombreArchivo & extension)
            If mostrarDialogo Then
                Using dlg As New SaveFileDialog With {.Title = titulo, .Filter = "Archivos " & extension & "|*" & extension, .InitialDirectory = IO.Path.GetDirectoryName(archivo),
                                                      .FileName = IO.Path.GetFileName(archivo)}
                    If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
                    archivo = dlg.FileName
                End Using
            End If
            IO.File.WriteAllText(archivo, String.Join(Environment.NewLine, lineas) & Environment.NewLine, New Text.UTF8Encoding(False))
        End Sub

        ''' <summary>El texto sin acentos ni dieresis ni tildes: las letras quedan sin sus marcas (Ñ da N).</summary>
        Public Function SinCaracteresEspeciales(texto As String) As String
            Dim descompuesto = If(texto, "").Normalize(Text.NormalizationForm.FormD)
            Return New String(descompuesto.Where(Function(c) Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark).ToArray).Normalize(Text.NormalizationForm.FormC)
        End Function

        ''' <summary>El icono guardado en esos bytes; Nothing si no hay bytes.</summary>
        Public Function Bytes2Icon(bytes As Byte()) As Icon
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            Return New Icon(New IO.MemoryStream(bytes))
        End Function

        ''' <summary>
        ''' For a text box's KeyPress: lets through digits, control keys, one decimal separator
        ''' (while fewer than decimales digits follow it) and, with negativo, a leading minus;
        ''' any other key comes back as Nothing, which the box ignores.
        ''' </summary>
        Public Function contDecimal(sender As Object, tecla As Char, negativo As Boolean, decimales As Integer) As Char
            Dim txt = TryCast(sender, TextBoxBase)
            Dim texto = If(txt Is Nothing, "", txt.Text)
            Dim sep = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator(0)
            If Char.IsControl(tecla) Then Return tecla
            If tecla = "."c OrElse tecla = ","c Then
                Return If(decimales > 0 AndAlso Not texto.Contains(sep), sep, Nothing)
            End If
            If tecla = "-"c Then Return If(negativo AndAlso Not texto.Contains("-") AndAlso (txt Is Nothing OrElse txt.SelectionStart = 0), tecla, Nothing)
            If Not Char.IsDigit(tecla) Then Return Nothing
            Dim i = texto.IndexOf(sep)
            If i >= 0 AndAlso txt IsNot Nothing AndAlso txt.SelectionStart > i AndAlso texto.Length - i > decimales AndAlso txt.SelectionLength = 0 Then Return Nothing
            Return tecla
        End Function


        ''' <summary>
        ''' Lee la primera hoja de un libro de Excel (.xls o .xlsx, la primera fila como nombres de
        ''' columnas) con ClsRendiciones.CargarExcelConJet; sin ruta, la pide. Nothing si se cancela
        ''' o no se puede leer.
        ''' </summary>
        Public Function Imports4Excel(ruta As String) As DataSet
            If ruta = "" Then
                Using dlg As New OpenFileDialog With {.Title = "Abrir archivo Excel", .Filter = "Libros de Excel|*.xls;*.xlsx|Todos los archivos|*.*"}
                    If dlg.ShowDialog <> DialogResult.OK Then Return Nothing
                    ruta = dlg.FileName
                End Using
            End If
            Return Global.base.ClsRendiciones.CargarExcelConJet(ruta)
        End Function

        ''' <summary>El texto sin acentos: lo mismo que SinCaracteresEspeciales.</summary>
        Public Function Sin_Acentos(texto As String) As String
            Return SinCaracteresEspeciales(texto)
        End Function

        ''' <summary>
        ''' Una imagen de un archivo (sin ruta, lo pide) achicada para caber en ancho x alto;
        ''' Nothing si se cancela.
        ''' </summary>
        Public Function NewImage(ancho As Integer, alto As Integer, ruta As String) As Image
            If ruta = "" Then
                Using dlg As New OpenFileDialog With {.Title = "Abrir imagen", .Filter = "Imágenes|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
                    If dlg.ShowDialog <> DialogResult.OK Then Return Nothing
                    ruta = dlg.FileName
                End Using
            End If
            Using original = Image.FromFile(ruta)
                Dim escala = Math.Min(1.0, Math.Min(ancho / original.Width, alto / original.Height))
                Return New Bitmap(original, CInt(original.Width * escala), CInt(original.Height * escala))
            End Using
        End Function

        ''' <summary>La imagen como PNG; Nothing sin imagen.</summary>
        Public Function Image2Bytes(imagen As Image) As Byte()
            If imagen Is Nothing Then Return Nothing
            Using ms As New IO.MemoryStream
                imagen.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray
            End Using
        End Function
        ''' <summary>Un CUIT/CUIL de 11 dígitos (con o sin guiones) con su dígito verificador (módulo 11, pesos 5432765432).</summary>
        Public Function CuitValido(cuit As String) As Boolean
            Dim digitos = New String(If(cuit, "").Where(Function(c) Char.IsDigit(c)).ToArray)
            If digitos.Length <> 11 OrElse digitos.Length <> If(cuit, "").Replace("-", "").Trim.Length Then Return False
            Dim pesos = {5, 4, 3, 2, 7, 6, 5, 4, 3, 2}
            Dim suma = Enumerable.Range(0, 10).Sum(Function(i) CInt(digitos(i).ToString) * pesos(i))
            Dim dv = 11 - suma Mod 11
            If dv = 11 Then dv = 0
            Return dv <> 10 AndAlso dv = CInt(digitos(10).ToString)
        End Function

        ''' <summary>Una imagen elegida de un archivo; Nothing si no se elige ninguna.</summary>
        Public Function NewImage() As Image
            Using dlg As New OpenFileDialog With {.Title = "Elegir imagen", .Filter = "Imágenes|*.jpg;*.jpeg;*.png;*.bmp;*.gif|Todos los archivos|*.*"}
                If dlg.ShowDialog() <> DialogResult.OK Then Return Nothing
                Using img = Image.FromFile(dlg.FileName)
                    Return New Bitmap(img)
                End Using
            End Using
        End Function

        ''' <summary>La imagen guardada en esos bytes; Nothing si no hay bytes.</summary>
        Public Function Bytes2Image(bytes As Byte()) As Image
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            Return Image.FromStream(New IO.MemoryStream(bytes))
        End Function

        ''' <summary>
        ''' Exporta la grilla como DataGridView2Excel(dgv), con el titulo (y el subtitulo y el pie, si
        ''' los hay) en las filas de arriba y de abajo; nombreArchivo Nothing lo nombra por la grilla.
        ''' </summary>
        Public Function DataGridView2Excel(titulo As String, dgv As DataGridView, nombreArchivo As String, subtitulo As String, pie As String) As Boolean
            Dim arriba = {titulo, subtitulo}.Where(Function(t) Not String.IsNullOrEmpty(t)).ToList
            Dim cols = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
            Using pkg As New OfficeOpenXml.ExcelPackage
                Dim hoja = pkg.Workbook.Worksheets.Add("Hoja1")
                For t = 0 To arriba.Count - 1
                    hoja.Cells(t + 1, 1).Value = arriba(t)
                    hoja.Cells(t + 1, 1).Style.Font.Bold = True
                Next
                Dim fila0 = arriba.Count + If(arriba.Count > 0, 2, 1)
                For i = 0 To cols.Count - 1
                    hoja.Cells(fila0, i + 1).Value = cols(i).HeaderText
                    hoja.Cells(fila0, i + 1).Style.Font.Bold = True
                Next
                For r = 0 To dgv.Rows.Count - 1
                    For i = 0 To cols.Count - 1
                        Dim valor = dgv.Rows(r).Cells(cols(i).Index).Value
                        hoja.Cells(fila0 + r + 1, i + 1).Value = If(TypeOf valor Is String OrElse TypeOf valor Is Date OrElse IsNumeric(valor), valor, dgv.Rows(r).Cells(cols(i).Index).FormattedValue)
                    Next
                Next
                If Not String.IsNullOrEmpty(pie) Then hoja.Cells(fila0 + dgv.Rows.Count + 2, 1).Value = pie
                Dim nombre = IO.Path.Combine(Global.base.My.Computer.FileSystem.SpecialDirectories.Desktop, If(String.IsNullOrEmpty(nombreArchivo), dgv.Name & "_" & Date.Now.ToString("yyyyMMdd_HHmmss"), nombreArchivo))
                Dim n = 1
                While IO.File.Exists(nombre & If(n = 1, "", "_" & n) & ".xlsx")
                    n += 1
                End While
                pkg.SaveAs(New IO.FileInfo(nombre & If(n = 1, "", "_" & n) & ".xlsx"))
            End Using
            Return True
        End Function

        ''' <summary>Ensancha la lista desplegable hasta el texto de item mas largo (no menos que el control).</summary>
        Public Sub cbxAjustaAnchoLista(cbx As Telerik.WinControls.UI.RadCheckedDropDownList)
            Dim ancho = cbx.Items.Select(Function(i) TextRenderer.MeasureText(i.Text, cbx.Font).Width).DefaultIfEmpty(0).Max + SystemInformation.VerticalScrollBarWidth + 24
            cbx.DropDownListElement.DropDownWidth = Math.Max(cbx.Width, ancho)
        End Sub

        ''' <summary>Tilda todos los items de la lista.</summary>
        Public Sub SeleccionarTodosRadCombobox(cbx As Telerik.WinControls.UI.RadCheckedDropDownList)
            cbx.Items.ForEach(Sub(i) i.Checked = True)
            cbx.MostrarMarcados()
        End Sub


        ''' <summary>The titled export above, named by the title (the client hub's grids have no name).</summary>
        Public Function DataGridView2Excel(dgv As DataGridView, titulo As String, subtitulo As String, pie As String) As Boolean
            Return DataGridView2Excel(titulo, dgv, titulo & "_" & Date.Now.ToString("yyyyMMdd_HHmmss"), subtitulo, pie)
        End Function

        ''' <summary>Widens the combo's drop-down to its longest item (no narrower than the combo).</summary>
        Public Sub cbxAjustaAncho(cbx As ComboBox)
            Dim ancho = cbx.Items.Cast(Of Object).Select(Function(i) TextRenderer.MeasureText(cbx.GetItemText(i), cbx.Font).Width).DefaultIfEmpty(0).Max + SystemInformation.VerticalScrollBarWidth
            cbx.DropDownWidth = Math.Max(cbx.Width, ancho)
        End Sub

        ''' <summary>A card number (ISO/IEC 7812, as ISO 2894 cards carry): 12 to 19 digits whose Luhn check digit is right.</summary>
        Public Function EsCCValido(numero As String) As Boolean
            Dim n = If(numero, "").Replace(" ", "").Replace("-", "")
            If n.Length < 12 OrElse n.Length > 19 OrElse Not n.All(Function(c) Char.IsDigit(c)) Then Return False
            Dim suma = 0
            For i = 0 To n.Length - 1
                Dim d = CInt(n(n.Length - 1 - i).ToString)
                If i Mod 2 = 1 Then d = If(d * 2 > 9, d * 2 - 9, d * 2)
                suma += d
            Next
            Return suma Mod 10 = 0
        End Function
    End Module

End Namespace
