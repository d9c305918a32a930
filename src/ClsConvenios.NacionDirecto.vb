' Builds fixed-width ASCII direct-debit text files from the shared lstLibroDiario entries, in two
' bank layouts filled through ArchivoBcoCtes and ArchivoBcoNacionDirecto. Each method asks for a
' save path, shows a progress form from FuncUtiles.FormularioProgreso and turns each entry into
' one detail line. Entries without a usable bank account go to the shared lstLibroDiarioErrores
' list instead of being written. Each file then gets a closing record carrying the record count
' and the total in cents. lstLibroDiario must be filled before either method is called.
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones
Imports modTesoreria
Imports modVentas

Partial Public Class ClsConvenios
    Inherits ClsMain

    ''' <summary>
    ''' Returns the number of detail records written across all files. It returns 0 when the dialog
    ''' is cancelled or an exception is caught, and in those cases cantErr is left unchanged.
    ''' </summary>
    Function ArchBancoCtesDD(fechaGeneracion As Date, ByRef cantErr As Integer, ByRef msjError As String) As Integer
        ' The limit is read from the parameter table with a default. It is only applied when it is
        ' numeric, so a non-numeric setting always produces a single file.
        Dim limiteImporte = parametro.GetValor("LIMIT ARCHIVO BCO CTES", "99000000", "Importe en millones limite para el banco de Corrientes")
        ' The total of every entry, including ones later rejected, drives the file split and the
        ' final message.
        Dim impLibro = lstLibroDiario.Sum(Function(l) l.v_Importe)
        Dim formuProg As Form = Nothing
        Try
            Dim archivo As String
            Dim fileOut As SaveFileDialog = New SaveFileDialog


            fileOut.CheckPathExists = True
            fileOut.AddExtension = True
            fileOut.ValidateNames = True
            fileOut.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            fileOut.Title = "Archivo Banco Corrientes DD"
            fileOut.Filter = "Archivos soportados|*.txt;*.txt;"
            fileOut.FileName = "EO054 Debito Directo"

            If fileOut.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim vueltas As Integer = 1
                If IsNumeric(limiteImporte) Then
                    If Convert.ToDouble(impLibro) > limiteImporte Then
                        ' The number of files is the total divided by the limit, rounded up. For
                        ' example, a total of 250,000,000 against a limit of 99,000,000 gives
                        ' 2.53, which becomes 3 files.
                        vueltas = Math.Ceiling(Convert.ToDouble(impLibro) / limiteImporte)
                    End If
                End If
                formuProg = New Form
                Dim barraProg As New ProgressBar
                Dim lblProg As New Label

                formuProg = FuncUtiles.FormularioProgreso(barraProg, lblProg)
                barraProg.Maximum = lstLibroDiario.Count
                formuProg.Show()
                Dim r = 0
                Dim totRechazos As Integer = 0
                Dim lstListaLibro As New List(Of List(Of libro_diario))

                If vueltas = 1 Then
                    lstListaLibro.Add(lstLibroDiario.ToList)
                Else
                    For i As Integer = 1 To vueltas
                        lstListaLibro.Add(New List(Of libro_diario))
                    Next

                    Dim lstImportes As New List(Of Decimal)
                    For i As Integer = 1 To vueltas
                        lstImportes.Add(0)
                    Next

                    ' Greedy balancing: entries are sorted by amount, largest first, and each goes
                    ' to the bucket with the smallest running sum; IndexOf picks the first bucket
                    ' on ties. For amounts 50, 40, 30 and 20 in two buckets, the result is A=50+20
                    ' and B=40+30. Totals are balanced, but no single file is capped at the limit.
                    Dim lstOrden = lstLibroDiario.OrderByDescending(Function(l) l.v_Importe).ToList
                    For Each libro In lstOrden
                        Dim indice = lstImportes.IndexOf(lstImportes.Min)
                        lstListaLibro(indice).Add(libro)
                        lstImportes(indice) += libro.v_Importe
                    Next

                End If

                For w = 0 To lstListaLibro.Count - 1

                    Dim lstLib = lstListaLibro(w)
                    Dim nombreArchivo As String
                    If vueltas > 1 Then
                        ' Each part gets its number before the extension, so Debito.txt becomes
                        ' Debito_2.txt for the second part.
                        nombreArchivo = fileOut.FileName.Replace(".txt", $"_{w + 1}.txt")
                    Else
                        nombreArchivo = fileOut.FileName
                    End If
                    ' The file is truncated first, because each record below is appended to it. A
                    ' part with no valid records is left empty.
                    My.Computer.FileSystem.WriteAllText(nombreArchivo, "", False, System.Text.Encoding.ASCII)
                    Dim dblImporteTotal As Decimal = 0
                    Dim cantReg = 0
                    Dim idcli = 0
                    Dim cant = 1
                    For Each l In lstLib
                        ' A fresh ArchivoBcoCtes per entry means every field starts from its class
                        ' default.
                        Dim archDD As New ArchivoBcoCtes
                        Dim err As Byte = 0
                        archivo = archDD.Tipo_NovedadD
                        ' CUIT_Emp_Orig is compared before it is overwritten. A match with
                        ' CerosAIzq("0", 11) rejects the entry and sets msjError; otherwise the
                        ' session company CUIT is used.
                        If archDD.CUIT_Emp_Orig = CerosAIzq("0", 11) Then
                            err = 1
                            msjError = "Falta definir CUIT Emp. Orig"
                        Else
                            archDD.CUIT_Emp_Orig = CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit, 11)
                            archivo += archDD.CUIT_Emp_Orig
                        End If
                        archivo += archDD.Sector
                        archivo += "VENTALIBRO"
                        Dim fechaVto As Date = fechaGeneracion
                        ' DateSerial with day 0 yields the last day of the generation month. If
                        ' that day exceeds the entry's due day, the debit falls in the next month;
                        ' otherwise it falls in the same month. Day 10 in a 31-day month moves to
                        ' the 10th of the next month. Day 31 stays in that month, and DateSerial
                        ' rolls an out-of-range day, such as 30 in a 28-day month, into the
                        ' following month.
                        If DateSerial(fechaVto.Year, fechaVto.Month + 1, 0).Day > l.vencimiento.Day Then
                            fechaVto = DateSerial(fechaVto.Year, fechaVto.Month + 1, l.vencimiento.Day)
                        Else
                            fechaVto = DateSerial(fechaVto.Year, fechaVto.Month, l.vencimiento.Day)
                        End If
                        ' Weekend due dates move forward to the Monday: Saturday gets two days
                        ' added and Sunday gets one.
                        If fechaVto.DayOfWeek = DayOfWeek.Saturday Then
                            fechaVto = fechaVto.AddDays(2)
                        ElseIf fechaVto.DayOfWeek = DayOfWeek.Sunday Then
                            fechaVto = fechaVto.AddDays(1)
                        End If
                        archDD.FVencimiento = fechaVto.Day.ToString.PadLeft(2, "0") & fechaVto.Month.ToString.PadLeft(2, "0") & fechaVto.Year.ToString.PadLeft(4, "0")
                        archivo += archDD.FVencimiento
                        ' With one account, that account is used. With several, the first whose
                        ' v_cbuBanco is "094" is used, falling back to the first account. With
                        ' none, the entry is marked as an error. The CBU is right-padded with
                        ' zeros to 22 characters and split into 8 and 14 characters.
                        If l.Entidad.lstEntidadCuenta.Count > 0 Then
                            If l.Entidad.lstEntidadCuenta.Count = 1 Then
                                archDD.CBU1 = l.Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                archDD.CBU2 = l.Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(8, 14)
                            Else
                                If Not l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094") Is Nothing Then
                                    archDD.CBU1 = l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094").cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                    archDD.CBU2 = l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094").cbu.Trim.PadRight(22, "0").Substring(8, 14)
                                Else
                                    archDD.CBU1 = l.Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                    archDD.CBU2 = l.Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(8, 14)
                                End If
                            End If
                        Else
                            err = 255
                        End If

                        archivo += archDD.CBU1
                        archivo += archDD.FillerCBU
                        archivo += archDD.CBU2
                        ' The debit is identified by the invoice id padded to 22 characters.
                        archDD.Cliente = CerosAIzq(l.Proceso.Factura.id, 22)
                        archivo += archDD.Cliente
                        archivo += archDD.Vto_Debito_Orig
                        ' The reference is the name with commas and spaces removed, in upper case.
                        ' Consecutive entries of the same entity get 14 characters plus a counter:
                        ' the second gets 1, the third gets 2. The counter only sees adjacent
                        ' entries, so it depends on list order, and the amount sort above changes
                        ' that order when files are split.
                        If l.entidad_id = idcli Then
                            archDD.Ref_Debito = l.Entidad.ApeyNom.Replace(",", "").Replace(" ", "").PadRight(14).Substring(0, 14).ToUpper & cant
                            cant += 1
                        Else
                            archDD.Ref_Debito = l.Entidad.ApeyNom.Replace(",", "").Replace(" ", "").PadRight(15).Substring(0, 15).ToUpper
                            cant = 1
                            idcli = l.entidad_id
                        End If
                        archivo += archDD.Ref_Debito
                        ' The amount is converted to cents, rounded and left-padded to 10 digits,
                        ' so 1234.56 becomes 0000123456.
                        archDD.Importe = CStr(Math.Round(l.v_Importe * 100, 0)).ToString.PadLeft(10, "0")
                        archivo += archDD.Importe
                        archivo += archDD.Moneda
                        archivo += archDD.FVenci2
                        archivo += archDD.Importe2
                        archivo += archDD.FVenci3
                        archivo += archDD.Importe3
                        archivo += archDD.Iden_Pag_Nuv
                        archivo += archDD.Cod_Rechazo
                        archivo += archDD.Orden
                        archivo += archDD.Movim
                        archivo += archDD.Fillter
                        ' Only error-free entries are written and counted in the trailer. Rejected
                        ' entries are added to lstLibroDiarioErrores and counted in totRechazos.
                        If err = 0 Then
                            archivo += Environment.NewLine
                            My.Computer.FileSystem.WriteAllText(nombreArchivo, archivo, True, System.Text.Encoding.ASCII)
                            cantReg += 1
                            ' The trailer total adds amounts rounded to two decimals, so it
                            ' matches the cents written in the detail lines.
                            dblImporteTotal += System.Math.Round(l.v_Importe, 2)
                            Application.DoEvents()
                        Else
                            lstLibroDiarioErrores.Add(l)
                            totRechazos += 1
                        End If

                        ' The progress bar spans every entry across all files, so the percentage
                        ' reflects the whole run rather than the current part.
                        barraProg.Value += 1
                        lblProg.Text = $"Generando Archivo {w + 1} de {vueltas}: " & Math.Round(((barraProg.Value * 100) / barraProg.Maximum), 0) & "%"
                        Application.DoEvents()
                    Next
                    'Trailer D
                    If cantReg > 0 Then
                        Dim archTail As New ArchivoBcoCtes
                        archivo = archTail.Tipo_NovedadT
                        archivo += cantReg.ToString.PadLeft(10, "0")
                        archivo += cantReg.ToString.PadLeft(7, "0")
                        archivo += "0".PadLeft(7, "0")
                        archivo += FechaHoy.Day.ToString.PadLeft(2, "0") & FechaHoy.Month.ToString.PadLeft(2, "0") & FechaHoy.Year.ToString.PadLeft(4, "0")
                        archivo += "".PadRight(70)
                        archivo += CStr(Math.Round(dblImporteTotal * 100, 0)).ToString.PadLeft(10, "0")
                        archivo += "".PadRight(137)

                        My.Computer.FileSystem.WriteAllText(nombreArchivo, archivo, True, System.Text.Encoding.ASCII)
                    End If
                    ' The count accumulates across all parts for the return value and the message.
                    r += cantReg
                Next
                formuProg.Close()
                cantErr = totRechazos
                If vueltas > 1 Then
                    ' The amount shown is the total of all entries, including rejected ones, not
                    ' the written total.
                    MessageBox.Show("Se generaron " & vueltas & " archivos" & vbCrLf & "Total de registros: " & r & vbCrLf & "Importe total: " & String.Format("{0:c}", impLibro), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Son " & r & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", impLibro), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return r
            End If
        Catch ex As Exception
            ' The form may still be Nothing if the exception occurred before it was created.
            If formuProg IsNot Nothing Then formuProg.Close()
            MessageBox.Show(ex.Message)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Unlike the method above, the whole file is assembled in memory and written once at the end,
    ''' with no splitting by amount.
    ''' </summary>
    Sub ArchBcoNacionDirecto(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim formuProg As New Form
        Dim barraProg As New ProgressBar
        Dim lblProg As New Label
        Dim EmpresaFacturante = "ZENNOREL"
        ' The batch number is normalised through CerosAIzq to width 5 and reused in every record.
        ' Since it is passed ByVal, the caller's value is unaffected.
        nroLote = CerosAIzq(nroLote, 5)
        Try
            Dim archivo As String
            Dim fileOut As SaveFileDialog = New SaveFileDialog
            Dim importeTotal As Decimal = 0

            With fileOut
                .CheckPathExists = True
                .AddExtension = True
                .ValidateNames = True
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Title = "Archivo Banco Nacion DD"
                .Filter = "Archivos soportados|*.txt;*.txt;"
                ' The suggested name uses the culture's short date format with slashes removed.
                .FileName = "BcoNacDD" & fechaVencimiento.ToShortDateString.Replace("/", "")

                If .ShowDialog = DialogResult.OK Then
                    formuProg = FuncUtiles.FormularioProgreso(barraProg, lblProg)
                    barraProg.Maximum = lstLibroDiario.Count
                    formuProg.Show()
                    Dim registroHead As New ArchivoBcoNacionDirecto
                    With registroHead
                        .EIdRegistro = "1"
                        .EIdArchivo = "D"
                        .EDestino = "00000000011"
                        .EOrigen = CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit, 11)
                        ' Dates in this layout are two-digit year, month and day. The presentation
                        ' time uses FechaHora as hours and minutes.
                        .EFechaPresentacion = Right(FechaHoy.Year.ToString, 2) & CerosAIzq(FechaHoy.Month.ToString, 2) & CerosAIzq(FechaHoy.Day.ToString, 2)
                        .EHoraPresentacion = CerosAIzq(FechaHora.Hour.ToString, 2) & CerosAIzq(FechaHora.Minute.ToString, 2)
                        .EMoneda = "0"
                        .EPrestacion = "CUOTAS" & CerosAIzq("", 4, " ")
                        .EFiller1 = CerosAIzq("", 34, " ")
                        .EFechaVto = Right(fechaVencimiento.Year.ToString, 2) & CerosAIzq(fechaVencimiento.Month.ToString, 2) & CerosAIzq(fechaVencimiento.Day.ToString, 2)
                        .EFiller2 = CerosAIzq("", 106, " ")
                        .ENombreEmpresa = EmpresaFacturante
                        .ENroLote = nroLote
                    End With
                    archivo = registroHead.EIdRegistro & registroHead.EIdArchivo & registroHead.EDestino & registroHead.EOrigen & registroHead.EFechaPresentacion & registroHead.EHoraPresentacion _
                    & registroHead.EMoneda & registroHead.EPrestacion & registroHead.EFiller1 & registroHead.EFechaVto & registroHead.EFiller2 & registroHead.ENombreEmpresa & registroHead.ENroLote
                    archivo += Environment.NewLine

                    ' Each detail line needs an account. Entries without one go to
                    ' lstLibroDiarioErrores and produce no line.
                    For Each l In lstLibroDiario
                        Dim regDetalle As New ArchivoBcoNacionDirecto
                        With regDetalle
                            If l.Entidad.lstEntidadCuenta.Count > 0 Then
                                Dim lstBco As New entidad_cuenta
                                If l.Entidad.lstEntidadCuenta.Count = 1 Then
                                    lstBco = l.Entidad.lstEntidadCuenta.First
                                Else
                                    ' With several accounts, the one whose v_cbuBanco is "011" is
                                    ' preferred, and the first account is the fallback.
                                    If Not l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011") Is Nothing Then
                                        lstBco = l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011")
                                    Else
                                        lstBco = l.Entidad.lstEntidadCuenta.First
                                    End If
                                End If

                                .CIdReg = "6"
                                .CFiller1CodTransaccion = CerosAIzq("", 2, "0")
                                ' The CBU is rebuilt from its parts: bank (4), branch (4), a fixed
                                ' check digit "1" and account (17).
                                .CCbuBco = CerosAIzq(lstBco.v_cbuBanco, 4, "0")
                                .CCbuSucursal = CerosAIzq(lstBco.v_cbuSucursal, 4, "0")
                                .CCbuDigVerif = "1"
                                .CCbuNroCuenta = CerosAIzq(lstBco.v_cbuCuenta, 17, "0")
                                .CImporte = CerosAIzq(CStr(Math.Round(l.v_Importe * 100, 0)).ToString, 10, "0")
                                ' Dashes are stripped from the voucher number and dots from the
                                ' document number before padding to 15 and 22 characters.
                                .CRefDebitoNroFactura = CerosAIzq(l.comprobante.Replace("-", ""), 15, "0")
                                .CRefClienteDniCliente = CerosAIzq(l.Entidad.nro_documento.ToString.Replace(".", ""), 22, "0")
                                .CFiller2CodRechazo = CerosAIzq("", 3, " ")
                                .CFechaVto = Right(fechaVencimiento.Year.ToString, 2) & CerosAIzq(fechaVencimiento.Month.ToString, 2) & CerosAIzq(fechaVencimiento.Day.ToString, 2)
                                ' The compensation date is always the same as the due date.
                                .CFechaCompensacion = .CFechaVto
                                .CFiller3 = CerosAIzq("", 100, " ")
                                .CNombreEmpresa = EmpresaFacturante
                                .CNroLote = nroLote
                                archivo += .CIdReg & .CFiller1CodTransaccion & .CCbuBco & .CCbuSucursal & .CCbuDigVerif & .CCbuNroCuenta & .CImporte & .CRefDebitoNroFactura & .CRefClienteDniCliente & .CFiller2CodRechazo _
                                    & .CFechaVto & .CFechaCompensacion & .CFiller3 & .CNombreEmpresa & .CNroLote
                                archivo += Environment.NewLine
                                ' The running total sums amounts rounded to two decimals for the
                                ' closing record.
                                importeTotal += Math.Round(l.v_Importe, 2)
                            Else
                                lstLibroDiarioErrores.Add(l)
                            End If
                        End With

                        barraProg.Value += 1
                        lblProg.Text = "Generando Archivo: " & Math.Round(((barraProg.Value * 100) / barraProg.Maximum), 0) & "%"


                        Application.DoEvents()

                    Next
                    ' The progress form is closed before the closing record is built, so a failure
                    ' there still reaches the catch with the form already closed.
                    formuProg.Close()
                    ' The closing record and the file write happen only when some entry was valid.
                    ' Otherwise no file is written, but the message still appears. The count is
                    ' lstLibroDiario.Count minus lstLibroDiarioErrores.Count, which expects the
                    ' error list to be empty on entry.
                    If lstLibroDiario.Count > lstLibroDiarioErrores.Count Then
                        'Trailer Registro P
                        Dim registroP As New ArchivoBcoNacionDirecto
                        With registroP
                            .PIDRegistro = "9"
                            .PCantRegistro = CerosAIzq(lstLibroDiario.Count - lstLibroDiarioErrores.Count, 6, "0")
                            ' The total is in cents, left-padded to 12 digits, so 1500.25 becomes
                            ' 000000150025.
                            .PSumaTotal = CerosAIzq(CStr(Math.Round(importeTotal * 100, 0)).ToString, 12, "0")
                            .PFiller1 = CerosAIzq("", 60, " ")
                            .PFechaVto = Right(fechaVencimiento.Year.ToString, 2) & CerosAIzq(fechaVencimiento.Month.ToString, 2) & CerosAIzq(fechaVencimiento.Day.ToString, 2)
                            .PFiller2 = CerosAIzq("", 106, " ")
                            .PNombreEmpresa = EmpresaFacturante
                            .PNroLote = nroLote
                        End With
                        archivo = archivo & registroP.PIDRegistro & registroP.PCantRegistro & registroP.PSumaTotal & registroP.PFiller1 & registroP.PFechaVto & registroP.PFiller2 & registroP.PNombreEmpresa & registroP.PNroLote
                        ' Append is False, so an existing file at the chosen path is overwritten.
                        My.Computer.FileSystem.WriteAllText(.FileName, archivo, False, System.Text.Encoding.ASCII)
                    End If
                    ' cantErr reports every entry in the error list, the same figure subtracted
                    ' for the record count.
                    cantErr = lstLibroDiarioErrores.Count
                    MessageBox.Show("Son " & lstLibroDiario.Count - lstLibroDiarioErrores.Count & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End With
        Catch ex As Exception
            ' formuProg is created at declaration, so it is never Nothing here.
            formuProg.Close()
            MessageBox.Show(ex.Message)
        End Try

    End Sub


End Class
