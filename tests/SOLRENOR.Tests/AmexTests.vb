Imports System.IO
Imports ClosedXML.Excel
Imports Xunit

''' <summary>The AMEX files: Invoice and Flyers workbooks uploaded, stored, updated and given back.</summary>
Public Class AmexTests

    ''' <summary>
    ''' The page is expected to keep each uploaded workbook in this folder under its own file name.
    ''' The first test checks that Invoice.xlsx lands here, and the last one writes a file here
    ''' beforehand.
    ''' </summary>
    Private Const Recibidos As String = "/var/lib/solrenor/AMEX/RECIBIDOS/"

    ''' <summary>
    ''' Signs in as user 12345678, the same value the first test looks for in Nombre_Ejecuta, and
    ''' opens the upload page.
    ''' </summary>
    Private Shared Function Abrir() As Navegador
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        b.Abrir("rpt_invoice.aspx")
        Return b
    End Function

    ''' <summary>A workbook of one sheet whose rows hold the given cells (Nothing leaves a cell empty).</summary>
    Private Shared Function Libro(ParamArray filas As Object()()) As Byte()
        Using wb As New XLWorkbook, ms As New MemoryStream
            Dim hoja = wb.Worksheets.Add("Datos")
            For f = 0 To filas.Length - 1
                For c = 0 To filas(f).Length - 1
                    ' Cells are 1-based, so filas(0)(4) lands in E1. The uploaded workbook has no
                    ' header row, while the report given back has headers in row 1 and its first
                    ' data row in row 2.
                    If filas(f)(c) IsNot Nothing Then hoja.Cell(f + 1, c + 1).Value = filas(f)(c)
                Next
            Next
            wb.SaveAs(ms)
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function Leer(r As Net.Http.HttpResponseMessage) As IXLWorksheet
        ' Checking the spreadsheet content type first makes a test fail here when the page
        ' answered with an HTML page instead of a file.
        Assert.Equal("application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", r.Content.Headers.ContentType.MediaType)
        Return New XLWorkbook(New MemoryStream(r.Content.ReadAsByteArrayAsync().Result)).Worksheet(1)
    End Function

    Private Shared Function FilaInvoice(pasajero As String, localizador As String) As Object()
        ' Sixty-five cells, indexes 0 to 64, one for each report column from A to BM. The test
        ' expects 46027 back as 5 January 2026 in A2 and 46063 as 10 February 2026 in AK2. It also
        ' expects " abc123 " and " ab " back trimmed and in upper case.
        Dim fila(64) As Object
        fila(0) = 46027 : fila(1) = 9001 : fila(4) = localizador : fila(5) = "CC" : fila(6) = 2
        fila(9) = 2572400000001 : fila(11) = pasajero : fila(12) = "AX" : fila(13) = 376000000000001
        fila(17) = "AW" : fila(18) = "D" : fila(20) = 20.5 : fila(21) = 100 : fila(25) = "USD"
        fila(26) = "CCS-MAR" : fila(28) = 95512345 : fila(30) = " ab " : fila(36) = 46063
        fila(47) = "Juan.Perez@Cliente.Example" : fila(53) = "CC-100" : fila(54) = "negocios"
        Return fila
    End Function

    Private Shared Function FilaFlyers(localizador As String, pasajero As String) As Object()
        ' Twenty-two cells, A to V. The departure time is given on 30 December 1899 with no real
        ' date, and N2 is expected to read 14:30:00.
        Return {46027, 9002, Nothing, 0, 1, "CCS", "MIA", "AA", 2572400000009, "AA1234", Nothing, "Y",
                46063, New DateTime(1899, 12, 30, 14, 30, 0), 46063, New DateTime(2026, 2, 10, 18, 45, 0), Nothing,
                95512345, "I", Nothing, localizador, pasajero}
    End Function

    <Fact>
    Public Sub Invoice_cargado_devuelve_Reporte_Invoice_actualizado_y_vacia_la_tabla()
        Dim b = Abrir()
        Assert.Equal({"Reporte Invoice", "Reporte Flyers"}, b.Opciones("lst_tipoRptId"))
        ' Counting earlier reports first lets the test run again on the same database. Afterwards
        ' it expects exactly one more record of type 1 with two rows.
        Dim antes = CInt(BaseDatos.Consultar("SELECT COUNT(*) FROM AMEX_RptMensuales WHERE int_TipoRpt = 1 AND Nombre_Ejecuta = '12345678' AND int_Registros = 2"))
        Dim r = b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "Invoice.xlsx",
                                Libro(FilaInvoice("PEREZ/JUAN", " abc123 "), FilaInvoice("GOMEZ/ANA", "XYZ789")),
                                New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Invoice"}})
        Assert.Equal("Reporte_Invoice.xlsx", r.Content.Headers.ContentDisposition.FileName)
        Dim hoja = Leer(r)
        Assert.Equal("Fecha emisión TKT", hoja.Cell("A1").GetString())
        Assert.Equal("Localizador", hoja.Cell("BM1").GetString())
        Assert.Equal(New Date(2026, 1, 5), hoja.Cell("A2").GetDateTime())
        Assert.Equal("ABC123", hoja.Cell("E2").GetString())
        Assert.Equal("ABC123", hoja.Cell("BM2").GetString())
        Assert.Equal("PEREZ/JUAN", hoja.Cell("L2").GetString())
        ' Input cells 20 and 21, 20.5 and 100, are expected back as 120.5 in column T.
        Assert.Equal(120.5, hoja.Cell("T2").GetDouble())
        Assert.Equal("AB", hoja.Cell("AE2").GetString())
        Assert.Equal(New Date(2026, 2, 10), hoja.Cell("AK2").GetDateTime())
        Assert.Equal(New Date(2026, 1, 5), hoja.Cell("AO2").GetDateTime())
        Assert.Equal("PEREZ/JUAN", hoja.Cell("AU2").GetString())
        ' The e-mail is expected in lower case, while the other text cells checked here are
        ' expected in upper case.
        Assert.Equal("juan.perez@cliente.example", hoja.Cell("AV2").GetString())
        Assert.Equal("NEGOCIOS", hoja.Cell("BC2").GetString())
        Assert.Equal("CC-100", hoja.Cell("BL2").GetString())
        Assert.Equal("GOMEZ/ANA", hoja.Cell("L3").GetString())
        Assert.True(hoja.Cell("A4").IsEmpty())
        ' The table LVQINV is expected to be empty once the report has been given back.
        Assert.Equal("0", BaseDatos.Consultar("SELECT COUNT(*) FROM LVQINV"))
        Assert.Equal(antes + 1, CInt(BaseDatos.Consultar("SELECT COUNT(*) FROM AMEX_RptMensuales WHERE int_TipoRpt = 1 AND Nombre_Ejecuta = '12345678' AND int_Registros = 2")))
        Assert.True(File.Exists(Recibidos & "Invoice.xlsx"))
    End Sub

    <Fact>
    Public Sub Flyers_cargado_devuelve_Reporte_Flyers()
        Dim b = Abrir()
        Dim fila = FilaFlyers(" qwe456 ", "PEREZ/JUAN")
        Dim r = b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "Flyers.xlsx", Libro(fila),
                                New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Flyers"}})
        Assert.Equal("Reporte_Flyers.xlsx", r.Content.Headers.ContentDisposition.FileName)
        Dim hoja = Leer(r)
        Assert.Equal("NombrePasajero", hoja.Cell("V1").GetString())
        Assert.Equal(New Date(2026, 1, 5), hoja.Cell("A2").GetDateTime())
        Assert.Equal("CCS", hoja.Cell("F2").GetString())
        Assert.Equal(New Date(2026, 2, 10), hoja.Cell("M2").GetDateTime())
        Assert.Equal("14:30:00", hoja.Cell("N2").GetString())
        Assert.Equal("15:30:00", hoja.Cell("P2").GetString())
        Assert.Equal("15:30:00", hoja.Cell("Q2").GetString())
        Assert.Equal("QWE456", hoja.Cell("U2").GetString())
        Assert.Equal("PEREZ/JUAN", hoja.Cell("V2").GetString())
        Assert.True(hoja.Cell("A3").IsEmpty())

        ' The next upload starts from an empty LVQFLT: its report holds only its own rows.
        fila(20) = "nue777"
        b.Abrir("rpt_invoice.aspx")
        hoja = Leer(b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "Flyers2.xlsx", Libro(fila),
                                    New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Flyers"}}))
        Assert.Equal("NUE777", hoja.Cell("U2").GetString())
        Assert.True(hoja.Cell("A3").IsEmpty())
    End Sub

    <Fact>
    Public Sub Una_fila_rechazada_detiene_la_carga_con_su_dialogo()
        ' A passenger name of 120 characters makes the second row fail. The upload is then
        ' expected to answer with the HTML page and its error dialog instead of a workbook.
        Dim largo = New String("X"c, 120)
        Dim b = Abrir()
        Dim r = b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "InvoiceLargo.xlsx",
                                Libro(FilaInvoice("PEREZ/JUAN", "AAA111"), FilaInvoice(largo, "BBB222")),
                                New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Invoice"}})
        Assert.Equal("text/html", r.Content.Headers.ContentType.MediaType)
        Assert.StartsWith("Error - ", b.Texto("lbl_contentmodalID"))

        b.Abrir("rpt_invoice.aspx")
        r = b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "FlyersLargo.xlsx", Libro(FilaFlyers("qwe456", largo)),
                            New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Flyers"}})
        Assert.Equal("text/html", r.Content.Headers.ContentType.MediaType)
        Assert.StartsWith("Error - ", b.Texto("lbl_contentmodalID"))

        ' The download comes last: here a failing upload right after one that ended with Response.End
        ' has been seen to end in Mono's own 500 ("Unable to reset abort").
        ' The next Invoice holds only its own rows, not those of the stopped one.
        b.Abrir("rpt_invoice.aspx")
        Dim hoja = Leer(b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "Invoice3.xlsx", Libro(FilaInvoice("GOMEZ/ANA", "CCC333")),
                                        New Dictionary(Of String, String) From {{"lst_tipoRptId", "Reporte Invoice"}}))
        Assert.Equal("GOMEZ/ANA", hoja.Cell("L2").GetString())
        Assert.True(hoja.Cell("A3").IsEmpty())
    End Sub

    <Fact>
    Public Sub Guardar_sin_archivo_da_su_dialogo_y_los_botones_lo_cierran()
        Dim b = Abrir()
        ' An empty file name with no content is the request sent when no file was chosen.
        b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "", Nothing)
        Assert.Equal("Error - No se ha cargado ningún archivo. Por favor seleccione un archivo.", b.Texto("lbl_contentmodalID"))
        b.Enviar("btndialogo_okID", boton:=True)
        Assert.EndsWith("/rpt_invoice.aspx", b.Url.AbsolutePath)
        Assert.Null(b.Texto("lbl_contentmodalID"))
        b.EnviarArchivo("btn_rptguardarID", "FileUp_RptInvcId", "", Nothing)
        ' Image buttons post the click position as .x and .y fields, as browsers do, so both are
        ' sent for the close button.
        b.Enviar("imgbtn_dialogocerrarID", New Dictionary(Of String, String) From {{"imgbtn_dialogocerrarID.x", "1"}, {"imgbtn_dialogocerrarID.y", "1"}}, True)
        Assert.Null(b.Texto("lbl_contentmodalID"))
    End Sub

    <Fact>
    Public Sub La_pagina_pide_sesion_y_abre_sin_dialogo_con_archivos_recibidos()
        Dim anonimo As New Navegador
        anonimo.Abrir("rpt_invoice.aspx")
        ' Without signing in, opening the page ends at the login page.
        Assert.EndsWith("/login.aspx", anonimo.Url.AbsolutePath)
        ' Leaving a workbook in the folder first checks that files already there don't make the
        ' page open with its dialog.
        File.WriteAllBytes(Recibidos & "Anterior.xlsx", Libro(New Object() {"x"}))
        Dim b = Abrir()
        Assert.Null(b.Texto("lbl_contentmodalID"))
        Assert.Contains("id=""FileUp_RptInvcId""", b.Html)
    End Sub

End Class
