Imports System.IO
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel
Imports Xunit

''' <summary>The no-BSP airline report: Kiu's airlines, the grids, the pager, Excel, PDF, saving.</summary>
Public Class ReportesTests

    Private Shared Function Fechas(desde As String, hasta As String) As Dictionary(Of String, String)
        ' The filters the report page reads: one airline and the from and to dates. Callers may
        ' replace any key before posting.
        Return New Dictionary(Of String, String) From {{"lst_aeo", "RAVSA"}, {"txt_rngfec_dsd", desde}, {"txt_rngfec_hst", hasta}}
    End Function

    ''' <summary>Signs in, opens Reportes, GDS and Kiu.</summary>
    Private Shared Function AbrirKiu() As Navegador
        ' Each Enviar posts back the page returned by the previous one, so the GDS link is
        ' followed before the Kiu link.
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        b.Abrir("Reportes.aspx")
        b.Enviar("lnkGds")
        b.Enviar("lnkKiu")
        Return b
    End Function

    Private Shared Function Filas(b As Navegador, grid As String) As List(Of String())
        ' The grid id is inserted into the pattern as given. .*? stops at the first </table> after
        ' it.
        Dim tabla = Regex.Match(b.Html, "<table[^>]*id=""" & grid & """.*?</table>", RegexOptions.Singleline).Value
        ' Only rows made entirely of plain <td> cells match. Header rows built from <th> are left
        ' out, and each row becomes its decoded cell texts.
        Return Regex.Matches(tabla, "<tr[^>]*>\s*((?:<td>[^<]*</td>)+)\s*</tr>").Cast(Of Match).
            Select(Function(f) Regex.Matches(f.Groups(1).Value, "<td>([^<]*)</td>").Cast(Of Match).Select(Function(c) Net.WebUtility.HtmlDecode(c.Groups(1).Value)).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub Kiu_ofrece_las_aerolineas_no_BSP_y_Ver_llena_detalle_y_totales()
        Dim b = AbrirKiu()
        ' The options are sorted ordinally, so the test does not depend on the order the page
        ' lists them in.
        Assert.Equal({"ALBATROS", "Aeropostal", "RAVSA", "Rutaca"}, b.Opciones("lst_aeo").OrderBy(Function(a) a, StringComparer.Ordinal))
        b.Enviar("lnk_View", Fechas("2026-01-01", "2026-01-31"))
        Dim detalle = Filas(b, "GrdVw_AeoNoBsp")
        ' The first page holds 10 rows. After moving to page 2, 4 more appear below, so this range
        ' has 14 rows and the 14th ticket is the last one.
        Assert.Equal(10, detalle.Count)
        ' Column 1 holds the airline and column 2 the ticket number.
        Assert.All(detalle, Sub(f) Assert.Equal("RAVSA", f(1)))
        Assert.Equal("2572400000001", detalle(0)(2))
        Dim totales = Filas(b, "GrdVw_Totales")
        ' The totals grid has exactly one row per airline, so Single fails if there is more than
        ' one.
        Assert.Equal({"RAVSA", "5065.55", "810.49", "40.52", "9.72", "45.59", "1.26", "5374.54"}, totales.Single())

        ' The pager dropdown posts as __EVENTTARGET, and its own field carries the new page
        ' number.
        b.Enviar("GrdVw_AeoNoBsp$ctl13$paginasDropDownList", New Dictionary(Of String, String) From {{"GrdVw_AeoNoBsp$ctl13$paginasDropDownList", "2"}})
        detalle = Filas(b, "GrdVw_AeoNoBsp")
        Assert.Equal(4, detalle.Count)
        Assert.Equal("2572400000014", detalle(3)(2))
        Assert.Contains("<option selected=""selected"" value=""2"">", b.Html)
    End Sub

    <Fact>
    Public Sub Ver_toma_ambas_fechas_incluidas_y_rechaza_filtros_errados()
        Dim b = AbrirKiu()
        ' Three days give three tickets, so both the from and the to date are included.
        b.Enviar("lnk_View", Fechas("2026-01-03", "2026-01-05"))
        Assert.Equal({"2572400000002", "2572400000003", "2572400000004"}, Filas(b, "GrdVw_AeoNoBsp").Select(Function(f) f(2)))
        Assert.Equal("583.95", Filas(b, "GrdVw_Totales").Single()(1))

        ' An empty from-date and a from-date later than the to-date each give their own message in
        ' lbl_errorId.
        b.Enviar("lnk_View", Fechas("", "2026-01-05"))
        Assert.Equal("Debe Llenar los filtros para Generar el Reporte!", b.Texto("lbl_errorId"))
        b.Enviar("lnk_View", Fechas("2026-01-06", "2026-01-05"))
        Assert.Equal("La Fecha inicial no puede ser Mayor a la Fecha Final!", b.Texto("lbl_errorId"))

        ' Dates are compared as dates, not as text.
        b.Enviar("lnk_View", Fechas("2026-1-5", "2026-1-15"))
        ' When no error occurs, the label is not rendered at all, so Texto returns Nothing.
        Assert.Null(b.Texto("lbl_errorId"))
        Assert.Equal("2572400000004", Filas(b, "GrdVw_AeoNoBsp")(0)(2))

        ' The pager refuses empty dates instead of querying with them.
        b.Enviar("GrdVw_AeoNoBsp$ctl13$paginasDropDownList", New Dictionary(Of String, String) From {{"GrdVw_AeoNoBsp$ctl13$paginasDropDownList", "2"}, {"txt_rngfec_dsd", ""}, {"txt_rngfec_hst", ""}})
        Assert.Equal("Debe llenar los filtros para generar los datos.", b.Texto("lbl_errorId"))
    End Sub

    <Fact>
    Public Sub Excel_descarga_el_libro_con_cabecera_y_filas_de_la_aerolinea_elegida()
        Dim b = AbrirKiu()
        b.Enviar("lnk_View", Fechas("2026-01-01", "2026-01-31"))
        ' The grid was viewed for one airline, but the download posts another. The workbook
        ' follows the airline posted with the download.
        Dim rutaca = Fechas("2026-01-01", "2026-01-31")
        rutaca("lst_aeo") = "Rutaca"
        Dim r = b.Descargar("lnk_Excel", rutaca)
        Assert.Equal("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", r.Content.Headers.ContentType.MediaType)
        Using libro As New XLWorkbook(New MemoryStream(r.Content.ReadAsByteArrayAsync().Result))
            Dim hoja = libro.Worksheet(1)
            Assert.Equal("FORMATO PARA REALIZAR EL CÁLCULO DE LOS PAGOS A LA LÍNEA AEREA RUTAS AEREAS C. A.", hoja.Cell("F9").GetString())
            ' The header date comes back as a real date cell, the total label sits at I15, and
            ' ticket rows start at row 16.
            Assert.Equal(New Date(2026, 1, 1), hoja.Cell("H12").GetDateTime())
            Assert.Equal("Total a Depositar", hoja.Cell("I15").GetString())
            Assert.Equal(2572500000001, hoja.Cell("B16").GetDouble())
            Assert.Equal(2572500000003, hoja.Cell("B18").GetDouble())
            ' An empty B19 means the chosen airline has three rows in the month.
            Assert.True(hoja.Cell("B19").IsEmpty())
        End Using
    End Sub

    <Fact>
    Public Sub PDF_descarga_el_documento_con_las_filas()
        Dim b = AbrirKiu()
        ' No View is needed first, because the PDF is built from the filters posted with it.
        Dim r = b.Descargar("lnk_Pdf", Fechas("2026-01-03", "2026-01-05"))
        Assert.Equal("application/pdf", r.Content.Headers.ContentType.MediaType)
        Dim texto = TextoPdf(r.Content.ReadAsByteArrayAsync().Result)
        Assert.Contains("(AEREAS DE VENEZUELA RAV, S. A.)", texto)
        Assert.Contains("Del 2026-01-03   Al  2026-01-05", texto)
        Assert.Contains("(2572400000002)", texto)
        Assert.Contains("(2572400000004)", texto)
        Assert.DoesNotContain("(2572400000005)", texto)
    End Sub

    ''' <summary>The text of a PDF with its content streams inflated.</summary>
    Private Shared Function TextoPdf(pdf As Byte()) As String
        ' Latin1 maps each byte to exactly one character. Regex positions in crudo are therefore
        ' byte offsets into pdf.
        Dim crudo = Text.Encoding.Latin1.GetString(pdf)
        Assert.StartsWith("%PDF", crudo)
        ' The raw text is kept too, so strings stored uncompressed can also be found.
        Dim texto As New Text.StringBuilder(crudo)
        For Each m As Match In Regex.Matches(crudo, "stream\r?\n")
            Try
                ' Inflation starts right after each "stream" line. Matches where no zlib data
                ' starts, such as the one inside endstream, throw InvalidDataException and add
                ' nothing.
                Using z As New Compression.ZLibStream(New MemoryStream(pdf, m.Index + m.Length, pdf.Length - m.Index - m.Length), Compression.CompressionMode.Decompress),
                      lector As New StreamReader(z, Text.Encoding.Latin1)
                    texto.Append(lector.ReadToEnd())
                End Using
            Catch ex As InvalidDataException
            End Try
        Next
        Return texto.ToString()
    End Function

    <Fact>
    Public Sub Generar_pide_confirmacion_descuento_y_guarda_el_reporte()
        Dim b = AbrirKiu()
        ' The confirmation modal is opened three times: closed with Cancel, closed with the
        ' close-box button, then accepted.
        b.Enviar("lnkBtn_Exc", Fechas("2026-01-01", "2026-01-15"))
        Assert.Equal("Esta segur@ de generar el reporte?", b.Texto("lbl_Enum"))
        b.Enviar("lnkCanclModal")
        Assert.Null(b.Texto("lbl_Enum"))
        b.Enviar("lnkBtn_Exc")
        b.Enviar("Btnclosebox", boton:=True)
        Assert.Null(b.Texto("lbl_Enum"))
        b.Enviar("lnkBtn_Exc")
        b.Enviar("lnkAcepmodal")
        ' After acceptance, the discount field renders with its client-side validator script
        ' (which needs the browser User-Agent) and the from-date input is disabled.
        Assert.Contains("id=""txt_MntoDscnto""", b.Html)
        Assert.Contains("RegularExpressionValidator1.evaluationfunction = ""RegularExpressionValidatorEvaluateIsValid""", b.Html)
        Assert.Contains("disabled=""disabled""", Regex.Match(b.Html, "<input[^>]*id=""txt_rngfec_dsd""[^>]*>").Value)

        ' An empty discount is refused with the filters message.
        b.Enviar("btn_SaveRpt", New Dictionary(Of String, String) From {{"txt_MntoDscnto", ""}}, True)
        Assert.Equal("Debe Llenar los filtros para Generar el Reporte!", b.Texto("lbl_errorId"))
        ' A save that the database refuses (observations over 500 characters) says so.
        Dim guardados = BaseDatos.Consultar("SELECT COUNT(*) FROM SOLRENOR_RptNoBSP_Totales")
        b.Enviar("btn_SaveRpt", New Dictionary(Of String, String) From {{"txt_MntoDscnto", "15.50"}, {"txt_obvns", New String("x"c, 501)}}, True)
        Assert.Equal("ERROR - Insertando Datos Del Reporte", b.Texto("lbl_headmdal"))
        Assert.Equal(guardados, BaseDatos.Consultar("SELECT COUNT(*) FROM SOLRENOR_RptNoBSP_Totales"))
        b.Enviar("btn_SaveRpt", New Dictionary(Of String, String) From {{"txt_MntoDscnto", "15.50"}, {"txt_obvns", "Descuento de enero"}}, True)
        Assert.Equal("Se Genero el Reporte Correctamente.", b.Texto("lbl_Enum"))
        ' The mariadb client joins columns with tabs. The stored dates are the filter dates at
        ' midnight, and the discount keeps two decimals.
        Assert.Equal("2026-01-01 - 2026-01-15" & vbTab & "AW" & vbTab & "15.50" & vbTab & "Descuento de enero" & vbTab & "admin" & vbTab & "2026-01-01 00:00:00" & vbTab & "2026-01-15 00:00:00",
                     BaseDatos.Consultar("SELECT str_PeriodoReporte, str_Aerolinea, int_Descuento, str_Observaciones, str_Usuario, fec_ini, fec_fin FROM SOLRENOR_RptNoBSP_Totales ORDER BY id DESC LIMIT 1"))
        ' OK in the success modal ends on Reportes, with the message label gone.
        b.Enviar("lnkokmodal")
        Assert.EndsWith("/Reportes.aspx", b.Url.AbsolutePath)
        Assert.Null(b.Texto("lbl_Enum"))
    End Sub

    <Fact>
    Public Sub Cancelar_limpia_los_filtros_y_las_grillas()
        Dim b = AbrirKiu()
        b.Enviar("lnk_View", Fechas("2026-01-01", "2026-01-31"))
        b.Enviar("lnkBtn_Cancl")
        ' After Cancel, the date input renders with no value attribute and the detail grid is not
        ' rendered.
        Assert.Matches("<input[^>]*id=""txt_rngfec_dsd""[^>]*/>", b.Html)
        Assert.DoesNotMatch("<input[^>]*id=""txt_rngfec_dsd""[^>]*value=", b.Html)
        Assert.DoesNotContain("id=""GrdVw_AeoNoBsp""", b.Html)
    End Sub

    <Fact>
    Public Sub Los_enlaces_siguen_los_subniveles_y_AMEX_abre_rpt_invoice()
        Dim analista As New Navegador
        ' The analyst sees the GDS link but not the AMEX one.
        analista.Ingresar("87654321", "clave456")
        analista.Abrir("Reportes.aspx")
        Assert.Contains("id=""lnkGds""", analista.Html)
        Assert.DoesNotContain("id=""lnkAmex""", analista.Html)
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        b.Abrir("Reportes.aspx")
        ' The admin's AMEX postback is redirected, and Url records the invoice page it lands on.
        b.Enviar("lnkAmex")
        Assert.EndsWith("/rpt_invoice.aspx", b.Url.AbsolutePath)
    End Sub

End Class
