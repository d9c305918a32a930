Imports System.IO
Imports System.Text
Imports modEntities
Imports modFunciones

Namespace Global.modVentas

    ''' <summary>
    ''' Electronic invoices: asks the tax authority's web service (WSFE, at the parameter
    ''' FE_URL_WSFE) for the CAE of a sales document, and keeps the PDF of the authorized ones.
    ''' </summary>
    Public Class ClsFacturaElectronica

        ''' <summary>Why the last request failed; Nothing when it did not.</summary>
        Public Property Errmensaje As String

        Private Function Servicio() As wsfev1.Service
            ' A new proxy is built on each call. Its URL is read from the parameter FE_URL_WSFE,
            ' which defaults to a local address.
            Return New wsfev1.Service With {.Url = parametro.GetValor("FE_URL_WSFE", "https://127.0.0.1/wsfev1/service.asmx", "Direccion del servicio de factura electronica", ClsEnumerados.Acceso.RESTRINGIDO, "FACTURA ELECTRONICA")}
        End Function

        Private Function Autenticacion() As wsfev1.FEAuthRequest
            Dim cuit As Long
            ' The company CUIT is cleaned, then parsed. If it is not a number, cuit stays 0 and is
            ' sent as 0.
            Long.TryParse(entidad.LimpiarCuitODni(ClsVariablesSesion.Instancia.Empresa.cuit), cuit)
            ' Token and Sign are only read from parameters, which are empty by default. Nothing
            ' here obtains or renews them.
            Return New wsfev1.FEAuthRequest With {.Cuit = cuit,
                                                   .Token = parametro.GetValor("FE_TOKEN", "", "Token de acceso al servicio de factura electronica", ClsEnumerados.Acceso.RESTRINGIDO, "FACTURA ELECTRONICA"),
                                                   .Sign = parametro.GetValor("FE_SIGN", "", "Firma del acceso al servicio de factura electronica", ClsEnumerados.Acceso.RESTRINGIDO, "FACTURA ELECTRONICA")}
        End Function

        ''' <summary>True when the service answers and the point of sale has a number there.</summary>
        Public Function Disponible(ptoVtaFiscal As String) As Boolean
            Errmensaje = Nothing
            Try
                ' Val gives 0 for an empty or non-numeric text, so such a value counts as having
                ' no fiscal point of sale, and the service is not called.
                If Val(ptoVtaFiscal) <= 0 Then
                    Errmensaje = "El punto de venta no tiene número de punto de venta fiscal."
                ElseIf Servicio().FEDummy().AppServer <> "OK" Then
                    Errmensaje = "El servicio de factura electrónica no está disponible."
                End If
            Catch ex As Exception
                ' Network or service errors land here, with their message appended.
                Errmensaje = "El servicio de factura electrónica no está disponible." & vbNewLine & ex.Message
            End Try
            ' The result depends only on whether a branch set Errmensaje, so every failure path
            ' must set it.
            Return Errmensaje Is Nothing
        End Function

        ''' <summary>
        ''' The authority's code of the voucher type: A 1, B 6, C 11 for invoices; a debit note is
        ''' the next code and a credit note the one after.
        ''' </summary>
        Public Shared Function TipoComprobante(f As factura) As Integer
            Dim codigo As Integer
            Select Case f.tipo
                Case "A" : codigo = 1
                Case "C" : codigo = 11
                ' Any type other than "A" or "C", including an empty one, takes code 6. For
                ' example, a "C" credit note gives 11 + 2 = 13.
                Case Else : codigo = 6
            End Select
            Select Case f.tipo_factura
                Case "NOTA DE CREDITO" : Return codigo + 2
                Case "NOTA DE DEBITO" : Return codigo + 1
                Case Else : Return codigo
            End Select
        End Function

        ''' <summary>The authority's code of a VAT rate.</summary>
        Private Shared Function CodigoIva(alicuota As Decimal) As Integer
            ' Decimal cases compare by value, so 21.00 matches 21. Any other rate, 0 included,
            ' gives 3.
            Select Case alicuota
                Case 27D : Return 6
                Case 21D : Return 5
                Case 10.5D : Return 4
                Case 5D : Return 8
                Case 2.5D : Return 9
                Case Else : Return 3
            End Select
        End Function

        ''' <summary>
        ''' Asks the CAE of the document at that point of sale, as the next number the authority
        ''' has for it. Approved, the document keeps the CAE, its due date and the number (extras
        ''' fe_cae, fe_vto_cae, fe_nro) and the request and answer, and the number comes back;
        ''' rejected, Errmensaje says why and 0 comes back.
        ''' </summary>
        Public Function Autorizar(f As factura, ptoVtaFiscal As Integer) As Long
            Errmensaje = Nothing
            Try
                Dim ws = Servicio()
                Dim auth = Autenticacion()
                Dim tipo = TipoComprobante(f)
                ' The number asked for is the last one the service authorized for this point of
                ' sale and type, plus one. For example, 120 gives 121.
                Dim nro = ws.FECompUltimoAutorizado(auth, ptoVtaFiscal, tipo).CbteNro + 1L
                Dim ent = f.Entidad
                Dim cuit = entidad.LimpiarCuitODni(ent.cuil)
                Dim dni = entidad.LimpiarCuitODni(ent.nro_documento)
                ' Absolute values are used so that a credit note's negative amounts are sent as
                ' positive.
                Dim total = Math.Abs(f.v_TotalFactura)
                Dim lineas = f.lst_FacturaLinea.Where(Function(l) l.EstadoFila <> "D").ToList
                ' Type C documents send no VAT breakdown. Other types send one entry per rate,
                ' summing the lines' subtotal and VAT as absolute values.
                Dim ivas = If(f.tipo = "C", New List(Of wsfev1.AlicIva),
                              (From l In lineas Group l By l.iva Into Group
                               Select New wsfev1.AlicIva With {.Id = CodigoIva(iva), .BaseImp = CDbl(Math.Abs(Group.Sum(Function(x) x.v_Subtotal))),
                                                               .Importe = CDbl(Math.Abs(Group.Sum(Function(x) x.vImporteIva)))}).ToList)
                Dim impIva = If(f.tipo = "C", 0D, Math.Abs(lineas.Sum(Function(l) l.vImporteIva)))
                ' DocTipo is 80 when the cleaned CUIT has 11 digits, otherwise 96 with a non-empty
                ' DNI, otherwise 99. A date of Date.MinValue is replaced by today. For example, a
                ' total of 121 with VAT of 21 gives ImpNeto 100.
                Dim det As New wsfev1.FECAEDetRequest With {
                    .Concepto = 1, .DocTipo = If(cuit.Length = 11, 80, If(dni <> "", 96, 99)), .DocNro = CLng(Val(If(cuit.Length = 11, cuit, dni))),
                    .CbteDesde = nro, .CbteHasta = nro, .CbteFch = If(f.fecha = Date.MinValue, ClsMain.FechaHoy, f.fecha).ToString("yyyyMMdd"),
                    .ImpTotal = CDbl(total), .ImpNeto = CDbl(total - impIva), .ImpIVA = CDbl(impIva), .MonId = "PES", .MonCotiz = 1, .Iva = ivas.ToArray}
                Dim req As New wsfev1.FECAERequest With {.FeCabReq = New wsfev1.FECAECabRequest With {.CantReg = 1, .PtoVta = ptoVtaFiscal, .CbteTipo = tipo}, .FeDetReq = {det}}
                ' A summary of the request is stored on the document before the call, in invariant
                ' culture so decimals use a point. It stays set even if the call throws.
                f.fe_request = String.Format(Globalization.CultureInfo.InvariantCulture, "PtoVta={0};CbteTipo={1};CbteNro={2};DocTipo={3};DocNro={4};ImpTotal={5:0.00};ImpNeto={6:0.00};ImpIVA={7:0.00}",
                                             ptoVtaFiscal, tipo, nro, det.DocTipo, det.DocNro, det.ImpTotal, det.ImpNeto, det.ImpIVA)
                Dim resp = ws.FECAESolicitar(auth, req)
                ' Only the first detail record is read, since the request carries one. A missing
                ' FeDetResp counts as a rejection.
                Dim r = If(resp.FeDetResp Is Nothing, Nothing, resp.FeDetResp.FirstOrDefault)
                If r Is Nothing OrElse r.Resultado <> "A" Then
                    ' Header errors and record observations are joined as "code: msg". A null
                    ' array is read as empty.
                    Dim msgs = If(resp.Errors, {}).Select(Function(e) e.Code & ": " & e.Msg).
                               Concat(If(r Is Nothing OrElse r.Observaciones Is Nothing, {}, r.Observaciones.Select(Function(o) o.Code & ": " & o.Msg)))
                    Errmensaje = "La AFIP rechazó el comprobante " & f.nro_factura & "." & vbNewLine & String.Join(vbNewLine, msgs)
                    f.fe_response = "Resultado=R;" & String.Join(";", msgs)
                    Return 0
                End If
                ' On approval, the number returned and stored is the service's CbteDesde, not the
                ' local nro.
                f.fe_response = String.Format("Resultado={0};CAE={1};CAEFchVto={2};CbteNro={3}", r.Resultado, r.CAE, r.CAEFchVto, r.CbteDesde)
                f.setAdicional("fe_cae", r.CAE)
                f.setAdicional("fe_vto_cae", r.CAEFchVto)
                f.setAdicional("fe_nro", r.CbteDesde)
                Return r.CbteDesde
            Catch ex As Exception
                ' An exception returns 0, as a rejection does. Callers tell the two apart through
                ' Errmensaje.
                Errmensaje = "No se pudo obtener el CAE del comprobante " & f.nro_factura & "." & vbNewLine & ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Writes each document as a PDF (its header, lines, totals and CAE) in the folder of the
        ''' parameter CARPETA FACTURAS PDF (the Desktop where it names none), named by type and
        ''' number.
        ''' </summary>
        Public Sub GuardarPDF(lst As List(Of factura), ptoVta As pto_vta)
            Dim carpeta = parametro.GetValor("CARPETA FACTURAS PDF", "", "Carpeta donde se guardan los PDF de las facturas electronicas", ClsEnumerados.Acceso.RESTRINGIDO, "FACTURA ELECTRONICA")
            ' An empty parameter falls back to the user's Desktop. CreateDirectory below does
            ' nothing when the folder exists.
            If carpeta = "" Then carpeta = Global.base.My.Computer.FileSystem.SpecialDirectories.Desktop
            Directory.CreateDirectory(carpeta)
            Dim emp = ClsVariablesSesion.Instancia.Empresa
            For Each f In lst
                Dim t As New List(Of String) From {
                    emp.razonsocial & "  CUIT " & emp.cuit,
                    If(f.tipo_factura = "NOTA DE CREDITO", "NOTA DE CREDITO ", "FACTURA ") & f.tipo & "  Nro. " & f.nro_factura & "  Fecha " & f.fecha.ToString("dd/MM/yyyy"),
                    "Punto de venta " & ptoVta.PtoVtaFiscal, "",
                    "Cliente: " & f.Entidad.AyN & "  " & f.Entidad.cuitOdni, "Domicilio: " & f.Entidad.domicilio, ""}
                For Each l In f.lst_FacturaLinea
                    ' Columns are fixed width, and Courier keeps them aligned. Quantity is
                    ' right-aligned in 8 characters, the description is cut and padded to 50, and
                    ' price and subtotal take 12 characters with two decimals.
                    t.Add(String.Format("{0,8:0.##}  {1,-50}  {2,12:N2}  {3,12:N2}", l.cantidad, Left(l.descripcion, 50), l.precio, l.v_Subtotal))
                Next
                t.Add("")
                t.Add(String.Format("TOTAL: {0:N2}", f.v_TotalFactura))
                t.Add("CAE: " & f.getAdicional("fe_cae") & "  Vto. CAE: " & f.getAdicional("fe_vto_cae"))
                ' The file is named type_number.pdf, and WriteAllBytes replaces an existing file
                ' of that name.
                File.WriteAllBytes(Path.Combine(carpeta, f.tipo & "_" & f.nro_factura & ".pdf"), Pdf(t))
            Next
        End Sub

        ''' <summary>A one-page PDF with the lines of text, in Courier.</summary>
        Private Shared Function Pdf(lineas As List(Of String)) As Byte()
            ' Backslashes are escaped before the parentheses, so the backslashes added for the
            ' parentheses are not doubled.
            Dim esc = Function(s As String) s.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")
            ' The text uses font F1 at 9 points and starts at x 40, y 800 from the bottom left,
            ' with 12 points between lines. Each Tj draws a line, and T* moves down one. That
            ' leaves room for about 66 lines on the single page.
            Dim texto As New StringBuilder("BT /F1 9 Tf 40 800 Td 12 TL" & vbLf)
            For Each l In lineas
                texto.Append("(" & esc(l) & ") Tj T*" & vbLf)
            Next
            texto.Append("ET")
            ' Code page 1252 matches the font's WinAnsiEncoding. The same encoding gives the
            ' stream Length and writes every byte, so the two agree.
            Dim enc = Encoding.GetEncoding(1252)
            ' Array index i becomes object i + 1, so the references 2 0 R to 5 0 R depend on this
            ' order.
            Dim objetos = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                           "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 5 0 R >> >> /Contents 4 0 R >>",
                           "<< /Length " & enc.GetByteCount(texto.ToString) & " >>" & vbLf & "stream" & vbLf & texto.ToString & vbLf & "endstream",
                           "<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>"}
            Using ms As New MemoryStream
                Dim escribir = Sub(s As String)
                                   Dim b = enc.GetBytes(s)
                                   ms.Write(b, 0, b.Length)
                               End Sub
                escribir("%PDF-1.4" & vbLf)
                Dim posiciones As New List(Of Long)
                For i = 0 To objetos.Length - 1
                    ' Each object's byte offset is recorded before it is written, for the
                    ' cross-reference table.
                    posiciones.Add(ms.Position)
                    escribir((i + 1) & " 0 obj" & vbLf & objetos(i) & vbLf & "endobj" & vbLf)
                Next
                Dim xref = ms.Position
                ' The table has one entry per object plus the free entry 0, so 6 entries here.
                escribir("xref" & vbLf & "0 " & (objetos.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each p In posiciones
                    ' Each entry is exactly 20 bytes: a 10-digit offset, a space, generation
                    ' 00000, a space, "n", a space, and LF.
                    escribir(p.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                ' startxref gives the byte offset where the xref table begins.
                escribir("trailer" & vbLf & "<< /Size " & (objetos.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
                Return ms.ToArray
            End Using
        End Function

    End Class

End Namespace
