' Builds the non-BSP airline payment report page: it checks that a user is logged in and shows the
' menu links their permission codes allow. It fills an airline list, then runs a detail query and
' a totals query for the chosen airline and date range into two grids. llenarGrid keeps the detail
' table, airline and dates in Session, and the Excel (ClosedXML) and PDF (iTextSharp) exports read
' them back after calling it again. A confirmation dialog unlocks a save panel whose button stores
' the report through objRequest. Most handlers report problems through the pnl_infoError label or
' the dialogOverlay modal.
Imports System
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports ClosedXML.Excel
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Code-behind page. All state that must outlive a postback (the report data, airline and dates) is
''' kept in Session, not in fields.
''' </summary>
Public Class Reportes
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Data-access object used for the permission lookup in PermisosMnu and the report insert in
    ''' InsertarRptNoBSP; a new one is created for each request.
    ''' </summary>
    Dim objRequest As New Request

    ''' <summary>
    ''' Runs on every request, postbacks included, so the login check and the menu visibility are
    ''' applied again each time.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Sess_user As String = Session("Ses_NameUser")

        'Verificar que esten logeados
        If Sess_user Is Nothing Or Sess_user = "" Then
            ' Response.Redirect ends the response by default, so PermisosMnu is not reached for a
            ' visitor without a user name in Session.
            Response.Redirect("login.aspx")
        End If

        ' Visibility set here is not carried over from earlier requests; PermisosMnu must run
        ' before any click handler that depends on the links.
        PermisosMnu()
    End Sub

    ''' <summary>
    ''' Looks up the menus allowed for the user identified by the session key _Sess_ceduser and
    ''' shows the matching report links.
    ''' </summary>
    Public Sub PermisosMnu()

        Dim intCedula As Integer = 0
        Dim colNvlesUser As New Microsoft.VisualBasic.Collection
        Dim colRlMnus As New Microsoft.VisualBasic.Collection
        Dim colMnusUser As New Microsoft.VisualBasic.Collection
        Dim colNumMnus As New Microsoft.VisualBasic.Collection

        Dim tmpNumMnu As Object = Nothing

        intCedula = Session(_Sess_ceduser)
        ' The call fills the three collections passed in; only colNumMnus is read below, and the
        ' returned collection is not used further.
        colNvlesUser = objRequest.ListarNivelesxUsuario(intCedula, colRlMnus, colMnusUser, colNumMnus)

        ' Each code is compared as a string: "BSP02-01" shows the GDS link and "BSP02-02" shows
        ' the second link. Any other code changes nothing, and a duplicate code only sets the same
        ' link visible again.
        For Each tmpNumMnu In colNumMnus
            Select Case tmpNumMnu
                Case "BSP02-01"
                    lnkGds.Visible = True
                Case "BSP02-02"
                    lnkAmex.Visible = True
                Case Else

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Swaps the general options panel for the GDS options panel and appends a crumb to the
    ''' breadcrumb link text.
    ''' </summary>
    Private Sub lnkGds_Click(sender As Object, e As EventArgs) Handles lnkGds.Click
        pnl_opc.Visible = False
        pnl_opc_Gds.Visible = True
        lnk_PnlRpts.Text = lnk_PnlRpts.Text & " / Reportes GDS"
    End Sub

    ''' <summary>
    ''' Opens the non-BSP airline filters. The link hides itself, so the crumb is appended only once
    ''' until the page is reloaded by redirect.
    ''' </summary>
    Private Sub lnkKiu_Click(sender As Object, e As EventArgs) Handles lnkKiu.Click
        lnkKiu.Visible = False
        pnl_datos_AeoNoBsp.Visible = True
        pnl_acc.Visible = True
        lnk_PnlRpts.Text = lnk_PnlRpts.Text & "/ Kiu"
        ' The list must be filled before llenarGrid or an export runs, because those read
        ' lst_aeo.SelectedValue.
        LlenarList()
    End Sub
    ''' <summary>
    ''' Loads the airlines flagged NoBSP = 1 into lst_aeo and stores the initial selection in
    ''' Session("lineaAerea").
    ''' </summary>
    Public Sub LlenarList()
        Dim strConsultasel As String
        strConsultasel = "SELECT Cod_Alf_LA, Desc_LA FROM dbo.Aerolineas_Comision WHERE NoBSP = 1"
        Dim da As New SqlDataAdapter(strConsultasel, _str_Conexion)
        Dim dt As New DataTable
        Try
            da.Fill(dt)
            lst_aeo.DataSource = dt
            ' The list value is Desc_LA, so the selected value is the airline description that
            ' llenarGrid compares with AC.Desc_LA and that the Select Case blocks in the exports
            ' and save handler match.
            lst_aeo.DataMember = "Cod_Alf_LA"
            lst_aeo.DataValueField = "Desc_LA"
            lst_aeo.DataBind()
            ' After DataBind with no prior choice, SelectedValue is the first item's value, or an
            ' empty string when the query returns no rows.
            Session("lineaAerea") = lst_aeo.SelectedValue
        Catch ex As Exception
            pnl_infoError.Visible = True
            lbl_headmdal.Text = "Error - Lista Aerolínea"
            lbl_Enum.Text = "Hubo un Error al Geenerar la Lista de Aerolíneas. Por Favor Comuniquese con el Departamento de Sistema."
        End Try
    End Sub

    ''' <summary>
    ''' Runs the detail and totals queries for the dates and airline on screen, binds both grids,
    ''' and saves the inputs and detail table to Session for the export methods.
    ''' </summary>
    Public Sub llenarGrid()
        ' Only emptiness is checked here; the text is sent as query parameters, and SQL Server
        ' converts it when comparing it with Fecha_Emision.
        If txt_rngfec_dsd.Text <> "" And txt_rngfec_hst.Text <> "" Then

            Dim strSelectAeo As String = Nothing
            ' The airline filter is always appended, so both queries only return rows whose
            ' description equals the selected list value.
            strSelectAeo = " AND AC.Desc_LA = @lineaAerea"
            Dim strConsultasel As String
            ' BETWEEN includes both ends of the range. Rows are sorted by emission date, and this
            ' is the row order the Excel and PDF exports keep.
            strConsultasel = "SELECT Fecha_Emision,AC.Desc_LA, Tkt,Tarifa,Impuesto,RB.Comision,Iva_Comision, Ret_Iva,Ret_ISLR,Total_Deposito FROM View_ReporteAerolineasNoBSP AS RB " &
                                         "INNER JOIN dbo.Aerolineas_Comision AS AC " &
                                         "ON RB.MarketingAirline = AC.Cod_Alf_LA WHERE Fecha_Emision " &
                                         "BETWEEN @fecDsd AND @fecHst" & strSelectAeo & " ORDER BY Fecha_Emision ASC"
            Dim strTotales As String
            ' Each total applies a fixed percentage to the summed column, and ROUND(...,2,1)
            ' truncates instead of rounding. Example: SUM(Comision) = 1234.567 gives 1234.567 * 8
            ' / 100 = 98.76536, stored as 98.76. NUMERIC(9,2) holds at most 9999999.99, so a
            ' larger result raises an error and the Catch tells the user.
            strTotales = "SELECT AC.Desc_LA,SUM(Tarifa) AS Total_Tarifa,SUM(Impuesto) AS Total_Impuesto, CONVERT(NUMERIC(9,2),ROUND((SUM(RB.Comision)*8)/100,2,1)) AS Total_Comision,CONVERT(NUMERIC(9,2),ROUND((SUM(Iva_Comision)*12)/100,2,1)) AS Total_IvaComision, CONVERT(NUMERIC(9,2),ROUND((SUM(Ret_Iva)*75)/100,2,1)) AS Total_RetIva,CONVERT(NUMERIC(9,2),ROUND((SUM(Ret_ISLR)*5)/100,2,1)) AS Total_Retislr, SUM(Total_Deposito) AS Total_sumDeposito FROM View_ReporteAerolineasNoBSP AS RB " &
                                         "INNER JOIN dbo.Aerolineas_Comision AS AC ON RB.MarketingAirline = AC.Cod_Alf_LA WHERE Fecha_Emision " &
                                         "BETWEEN @fecDsd AND @fecHst" & strSelectAeo & " GROUP BY AC.Desc_LA"

            ' Each adapter gets its own parameter set because a SqlParameter object can belong to
            ' only one command's collection.
            Dim da As New SqlDataAdapter(strConsultasel, _str_Conexion)
            Dim da_Totales As New SqlDataAdapter(strTotales, _str_Conexion)
            ' AddWithValue sends the raw strings as text parameters, so the date format must be
            ' one SQL Server can read under the connection's settings.
            da.SelectCommand.Parameters.AddWithValue("@fecDsd", txt_rngfec_dsd.Text)
            da.SelectCommand.Parameters.AddWithValue("@fecHst", txt_rngfec_hst.Text)
            da.SelectCommand.Parameters.AddWithValue("@lineaAerea", lst_aeo.SelectedValue)
            da_Totales.SelectCommand.Parameters.AddWithValue("@fecDsd", txt_rngfec_dsd.Text)
            da_Totales.SelectCommand.Parameters.AddWithValue("@fecHst", txt_rngfec_hst.Text)
            da_Totales.SelectCommand.Parameters.AddWithValue("@lineaAerea", lst_aeo.SelectedValue)
            Dim dt As New DataTable
            Dim dt2 As New DataTable
            Try
                ' Both fills run before any binding, so a failure in either leaves both grids
                ' showing their previous state for this request.
                da.Fill(dt)
                da_Totales.Fill(dt2)
                GrdVw_AeoNoBsp.DataSource = dt
                GrdVw_Totales.DataSource = dt2
                GrdVw_AeoNoBsp.DataBind()
                GrdVw_Totales.DataBind()
            Catch ex As Exception
                pnl_infoError.Visible = True
                lbl_errorId.Text = "Hubo un Error al Generar los datos del Reporte. Contacte al Departamento de Sistemas."
            End Try
            ' These Session assignments sit after the Try, so they run whether or not the queries
            ' succeeded; when a fill fails, dt is the table as it stood at that point.
            Session("DatosGrid") = dt
            Session("lineaAerea") = lst_aeo.SelectedValue
            Session("dsdfec") = txt_rngfec_dsd.Text
            Session("hstfec") = txt_rngfec_hst.Text
        Else
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe llenar los filtros para generar los datos."
        End If

    End Sub
    ''' <summary>
    ''' Opens the confirmation modal with the shared title and message constants. Its accept button
    ''' leads to lnkAcepmodal_Click and the save panel.
    ''' </summary>
    Private Sub lnkBtn_Exc_Click(sender As Object, e As EventArgs) Handles lnkBtn_Exc.Click
        If txt_rngfec_dsd.Text Is Nothing Or txt_rngfec_dsd.Text = "" Or txt_rngfec_hst.Text Is Nothing Or txt_rngfec_hst.Text = "" Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe Llenar los filtros para Generar el Reporte!"
        Else
            pnl_infoError.Visible = False
            lbl_errorId.Text = Nothing
            dialogOverlay.Visible = True
            lbl_headmdal.Text = _Cons_str_GenRpt
            lbl_Enum.Text = _Cons_str_Confirm
        End If
    End Sub

    ''' <summary>
    ''' The grid keeps no data between postbacks, so changing the page index must be followed by a
    ''' re-query and rebind.
    ''' </summary>
    Protected Sub GrdVw_AeoNoBsp_PageIndexChanging(sender As Object, e As GridViewPageEventArgs)
        GrdVw_AeoNoBsp.PageIndex = e.NewPageIndex
        llenarGrid()
    End Sub

    ''' <summary>
    ''' Builds the custom pager row: a total-pages label and a drop-down with one entry per page.
    ''' </summary>
    Private Sub GrdVw_AeoNoBsp_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GrdVw_AeoNoBsp.RowDataBound
        ' DataSource is only set when llenarGrid has bound in this request; on other rebinds the
        ' pager controls are left as they are.
        If e.Row.RowType = DataControlRowType.Pager AndAlso GrdVw_AeoNoBsp.DataSource IsNot Nothing Then
            'find total number of pages lbl
            Dim lblTotalNumberOfPages As Label = DirectCast(e.Row.FindControl("lblTotalNumberOfPages"), Label)
            lblTotalNumberOfPages.Text = GrdVw_AeoNoBsp.PageCount.ToString()

            'find the drop down list
            Dim paginasDropDownList As DropDownList
            paginasDropDownList = DirectCast(e.Row.FindControl("paginasDropDownList"), DropDownList)

            'populate paginas drop down list
            For i As Integer = 1 To GrdVw_AeoNoBsp.PageCount
                ' With PageCount = 3 the list gets "1", "2", "3"; PageIndex 1 then selects "2",
                ' because the list is 1-based and PageIndex is 0-based.
                paginasDropDownList.Items.Add(i.ToString())
            Next

            ' Set the current page as selected
            paginasDropDownList.SelectedValue = CStr(GrdVw_AeoNoBsp.PageIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Handler for the pager drop-down. An out-of-range or non-numeric choice keeps the current
    ''' PageIndex. The grid is rebound whenever both dates are filled, which re-runs both queries.
    ''' </summary>
    Protected Sub GoPage(sender As Object, e As EventArgs)
        Dim dropDownList As DropDownList = DirectCast(sender, DropDownList)

        Dim selectedPage As Integer = 0
        ' Example: with PageCount = 3, choosing "2" sets PageIndex to 1, while "4" or "x" fails
        ' the test and leaves the index unchanged.
        If Integer.TryParse(dropDownList.Text.Trim(), selectedPage) AndAlso selectedPage > 0 AndAlso selectedPage <= GrdVw_AeoNoBsp.PageCount Then
            If Integer.TryParse(dropDownList.Text.Trim(), selectedPage) AndAlso selectedPage > 0 AndAlso selectedPage <= GrdVw_AeoNoBsp.PageCount Then
                GrdVw_AeoNoBsp.PageIndex = selectedPage - 1
            Else
                GrdVw_AeoNoBsp.PageIndex = 0
            End If
        End If 'valid page value selected

        llenarGrid()

    End Sub

    ''' <summary>
    ''' Builds a sheet through COM late binding: it creates the spreadsheet application by ProgID,
    ''' writes the same header row 15 as the ClosedXML export, saves to a fixed path on the server
    ''' and quits the application.
    ''' </summary>
    Public Sub GenerarReporteExcel()

        Dim path As Object = AppDomain.CurrentDomain.BaseDirectory
        Dim png As Object = path & "2782.jpeg"
        ' All variables are Object, so each member call below is resolved at run time and needs
        ' the application registered for COM on the machine running the code.
        Dim excel As Object = CreateObject("Excel.Application")
        Dim wb As Object = excel.Workbooks.Add
        Dim hoja As Object = wb.Worksheets(1)

        hoja.Range("A15").Value = "FECHA"
        hoja.Range("B15").Value = "TKT"
        hoja.Range("C15").Value = "Tarifa"
        hoja.Range("D15").Value = "Impuesto"
        hoja.Range("E15").Value = "Comision"
        hoja.Range("F15").Value = "IVA comision"
        hoja.Range("G15").Value = "Ret. Iva"
        hoja.Range("H15").Value = "Ret. ISLR"
        hoja.Range("I15").Value = "Total a Depositar"
        hoja.Range("A15:B15:C15:D15:E15:F15:G15:H15:I15").Font.Bold = True

        ' Datos de Audiencia.
        hoja.Range("A2").Value = "Doe"
        hoja.Range("B2").Value = "John"

        ' Guardar Documento.
        wb.SaveAs("C:\Users\usuario\Documents\test\Book1.xls")
        excel.Quit()

    End Sub

    ''' <summary>
    ''' Exports the current report as an .xlsx download built in memory with ClosedXML: header block
    ''' in rows 9 to 15, then one sheet row per detail row.
    ''' </summary>
    Private Sub lnk_Excel_Click(sender As Object, e As EventArgs) Handles lnk_Excel.Click
        ' ClosedXML
        Dim wb As New ClosedXML.Excel.XLWorkbook
        Dim Hoja = wb.Worksheets.Add("Sample Sheet")
        Dim dt As DataTable = Nothing
        Dim NumRows As Integer = 0
        ' Data rows start at row 16, directly under the column headers written to row 15.
        Dim intRowDebt As Integer = 16

        If txt_rngfec_dsd.Text Is Nothing Or txt_rngfec_dsd.Text = "" Or txt_rngfec_hst.Text Is Nothing Or txt_rngfec_hst.Text = "" Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe Llenar los filtros para Generar la vista!"
        ElseIf IsDate(txt_rngfec_dsd.Text) AndAlso IsDate(txt_rngfec_hst.Text) AndAlso CDate(txt_rngfec_dsd.Text) > CDate(txt_rngfec_hst.Text) Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "La Fecha inicial no puede ser Mayor a la Fecha Final!"
        Else
            pnl_infoError.Visible = False
            ' Re-running the query refreshes Session("DatosGrid") and Session("lineaAerea") from
            ' the current inputs before they are read below.
            llenarGrid()
            ' Session("lineaAerea") is set by LlenarList and llenarGrid, so it holds a value once
            ' the airline list has been filled.
            Dim strln_aero As String = Session("lineaAerea").ToString()
            dt = Session("DatosGrid")
            NumRows = dt.Rows.Count
            ' Maps the three known descriptions to display constants for the title; any other
            ' description is printed as it stands.
            Select Case strln_aero
                Case "RAVSA"
                    strln_aero = _Cons_str_Ravsa
                Case "Rutaca"
                    strln_aero = _Cons_str_Rutaca
                Case "Aeropostal"
                    strln_aero = _Cons_str_Aeropostal
            End Select
            ' Fin datos de cabecera.
            Try
                Hoja.Cell("F9").Value = "FORMATO PARA REALIZAR EL CÁLCULO DE LOS PAGOS A LA LÍNEA AEREA " & strln_aero
                Hoja.Cell("B11").Value = "NOMBRE DE LA AGENCIA:"
                Hoja.Cell("D11").Value = "AGENCIA EJEMPLO, C.A."
                Hoja.Cell("J11").Value = "R.I.F.:"
                Hoja.Cell("K11").Value = "J-00000000-0"
                Hoja.Cell("B12").Value = "CÓDIGO AGENCIA:"
                Hoja.Cell("D12").Value = "00-0 0000 0"
                Hoja.Cell("F12").Value = "REPORTE / SEMANA:"
                Hoja.Cell("G12").Value = "DEL"
                ' The range cells show the filter text exactly as typed, not a reformatted date.
                Hoja.Cell("H12").Value = txt_rngfec_dsd.Text
                Hoja.Cell("J12").Value = "AL"
                Hoja.Cell("K12").Value = txt_rngfec_hst.Text
                Hoja.Cell("F14").Value = "Como se debe realizar el Cálculo del Pago de Las Agencias de Viaje No BSP"
                Hoja.Cell("A15").Value = "FECHA"
                Hoja.Cell("B15").Value = "TKT"
                Hoja.Cell("C15").Value = "Tarifa"
                Hoja.Cell("D15").Value = "Impuesto"
                Hoja.Cell("E15").Value = "Comision"
                Hoja.Cell("F15").Value = "IVA comision"
                Hoja.Cell("G15").Value = "Ret. Iva"
                Hoja.Cell("H15").Value = "Ret. ISLR"
                Hoja.Cell("I15").Value = "Total a Depositar"

                For Each r As DataRow In dt.Rows
                    ' Format "0" shows the ticket number as a plain integer, without thousands
                    ' separators or scientific notation.
                    Hoja.Cell("B" & intRowDebt).Style.NumberFormat.SetFormat("0")
                    Hoja.Cell("A" & intRowDebt).Value = r("Fecha_Emision")
                    Hoja.Cell("B" & intRowDebt).Value = r("Tkt")
                    Hoja.Cell("C" & intRowDebt).Value = r("Tarifa")
                    Hoja.Cell("D" & intRowDebt).Value = r("Impuesto")
                    Hoja.Cell("E" & intRowDebt).Value = r("Comision")
                    Hoja.Cell("F" & intRowDebt).Value = r("Iva_Comision")
                    Hoja.Cell("G" & intRowDebt).Value = r("Ret_Iva")
                    Hoja.Cell("H" & intRowDebt).Value = r("Ret_ISLR")
                    Hoja.Cell("I" & intRowDebt).Value = r("Total_Deposito")
                    ' Example: a three-row table fills rows 16, 17 and 18.
                    intRowDebt = intRowDebt + 1

                Next

                ' Guardar Documento.
                Response.Clear()
                ' The response is cleared first so the page's HTML does not precede the workbook
                ' bytes; the MIME type and attachment header make the browser download the file as
                ' Demo.xlsx.
                Response.ContentType = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"
                Response.AddHeader("content-disposition", "attachment;filename=""Demo.xlsx""")
                Using Lexcel As New MemoryStream()
                    ' The workbook is written to a MemoryStream and then copied to the output,
                    ' since SaveAs needs a stream it can write to as a whole.
                    wb.SaveAs(Lexcel)
                    Lexcel.WriteTo(Response.OutputStream)
                End Using
                Response.End()
            Catch ex As Exception
                ' The modal shows the full exception text and only the OK button, whose handler
                ' reloads the page.
                dialogOverlay.Visible = True
                lbl_headmdal.Text = "Error en la Vista Previa Del Archivo"
                lbl_Enum.Text = "Hubo un Error al Generar el archivo. Contacte al Departamento de Sistemas. - " & ex.ToString()
                lnkAcepmodal.Visible = False
                lnkCanclModal.Visible = False
                lnkokmodal.Visible = True
            End Try

        End If
    End Sub

    '' Prueba de Generar PDF
    Private Sub lnk_Pdf_Click(sender As Object, e As EventArgs) Handles lnk_Pdf.Click

        If txt_rngfec_dsd.Text Is Nothing Or txt_rngfec_dsd.Text = "" Or txt_rngfec_hst.Text Is Nothing Or txt_rngfec_hst.Text = "" Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe Llenar los filtros para Generar el Reporte!"
        ElseIf IsDate(txt_rngfec_dsd.Text) AndAlso IsDate(txt_rngfec_hst.Text) AndAlso CDate(txt_rngfec_dsd.Text) > CDate(txt_rngfec_hst.Text) Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "La Fecha inicial no puede ser Mayor a la Fecha Final!"
        Else
            pnl_infoError.Visible = False
            ' llenarGrid runs first so GenerarPdf reads the Session data for the current filters;
            ' ShowPdf receives Nothing when generation fails and then sends nothing.
            llenarGrid()
            ShowPdf(GenerarPdf())

        End If

    End Sub


    ''' <summary>
    ''' Renders the Session report data as a letter-size PDF in memory and returns its bytes, or
    ''' Nothing after showing an error dialog.
    ''' </summary>
    Public Function GenerarPdf() As Byte()
        Dim nameFile As String = txt_rngfec_dsd.Text & "_hasta_" & txt_rngfec_hst.Text & ".pdf"
        ' Slashes are removed from the typed dates, so "dd/MM/yyyy_hasta_dd/MM/yyyy.pdf" becomes
        ' "ddMMyyyy_hasta_ddMMyyyy.pdf"; the name is used only in the success message.
        nameFile = nameFile.Replace("/", "")
        Dim document As New Document(iTextSharp.text.PageSize.LETTER, 50, 50, 50, 50)
        Using ms As New MemoryStream
            ' The writer is bound to ms, so everything added to the document is written into that
            ' memory stream.
            Dim pdfWrt As pdf.PdfWriter = pdf.PdfWriter.GetInstance(document, _
                                                             ms)
            Try
                ' The title and range come from Session, as stored by llenarGrid, not from the
                ' text boxes.
                Dim strln_aero As String = Session("lineaAerea").ToString()
                Dim strRangoFecha As String = "REPORTE / SEMANA:    Del " & Session("dsdfec") & "   Al  " & Session("hstfec")
                Dim dt As DataTable = Nothing
                dt = Session("DatosGrid")

                ' Open must come before any Add; content added to an unopened document raises an
                ' exception.
                document.Open()

                Dim font8 As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 8, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK)
                Dim fuent7 As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 7, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK)

                ' Logo Empresa.
                Dim path_logo As String = Nothing

                ' Selects a logo file name and replaces the description with its display constant
                ' for the three known airlines; others keep the raw description in the title.
                Select Case strln_aero
                    Case "RAVSA"
                        path_logo = "logo_ravsa.png"
                        strln_aero = _Cons_str_Ravsa
                    Case "Rutaca"
                        path_logo = "logo_rutaca.png"
                        strln_aero = _Cons_str_Rutaca
                    Case "Aeropostal"
                        path_logo = "logo_aeropostal.png"
                        strln_aero = _Cons_str_Aeropostal
                End Select
                If path_logo IsNot Nothing Then
                End If
                Dim strHead As Paragraph = New Paragraph("FORMATO PARA REALIZAR EL CÁLCULO DE LOS PAGOS A LA LÍNEA AEREA " & strln_aero)
                strHead.Alignment = Element.ALIGN_CENTER
                Dim strNof As Paragraph = New Paragraph("NOMBRE DE LA AGENCIA:", font8)
                strNof.Alignment = Element.ALIGN_LEFT
                Dim strSub As Paragraph = New Paragraph("Como se debe realizar el Cálculo del Pago de Las Agencias de Viaje No BSP", fuent7)
                strSub.Alignment = Element.ALIGN_CENTER
                '' Fin Datos Iguales.

                document.Add(strHead)
                document.Add(Chunk.NEWLINE)
                ' Chunks flow on the same line; the blank chunks add horizontal space between
                ' items, and Chunk.NEWLINE starts the next line.
                document.Add(New Chunk("NOMBRE DE LA AGENCIA:         AGENCIA EJEMPLO, C.A.", fuent7))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("R.I.F.:         J-00000000-0", fuent7))
                document.Add(Chunk.NEWLINE)
                document.Add(New Chunk("CÓDIGO AGENCIA:       00-0 0000 0", fuent7))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("        "))
                document.Add(New Chunk("        "))
                document.Add(New Chunk(strRangoFecha, fuent7))
                document.Add(Chunk.NEWLINE)
                document.Add(Chunk.NEWLINE)
                document.Add(strSub)
                document.Add(Chunk.NEWLINE)

                ' A PdfPTable fills cells left to right, so each group of nine AddCell calls makes
                ' one row: the header row first, then one row per DataRow.
                Dim tblVw As PdfPTable = New PdfPTable(9) ' We have total 9 columns to be placed with values
                tblVw.WidthPercentage = 100

                Dim cellDate As PdfPCell = New PdfPCell(New Phrase("FECHA", font8))
                cellDate.BorderWidth = 0
                ' Each header cell has only a 0.35-point bottom border, drawing a single rule
                ' under the headings; data cells keep the default borders.
                cellDate.BorderWidthBottom = 0.35
                Dim cellTkt As PdfPCell = New PdfPCell(New Phrase("TKT", font8))
                cellTkt.BorderWidth = 0
                cellTkt.BorderWidthBottom = 0.35
                Dim cellTrf As PdfPCell = New PdfPCell(New Phrase("Tarifa", font8))
                cellTrf.BorderWidth = 0
                cellTrf.BorderWidthBottom = 0.35
                Dim cellImp As PdfPCell = New PdfPCell(New Phrase("Impuesto", font8))
                cellImp.BorderWidth = 0
                cellImp.BorderWidthBottom = 0.35
                Dim cellCom As PdfPCell = New PdfPCell(New Phrase("Comision", font8))
                cellCom.BorderWidth = 0
                cellCom.BorderWidthBottom = 0.35
                Dim cellIvaCom As PdfPCell = New PdfPCell(New Phrase("IVA comision", font8))
                cellIvaCom.BorderWidth = 0
                cellIvaCom.BorderWidthBottom = 0.35
                Dim cellRetIva As PdfPCell = New PdfPCell(New Phrase("Ret. Iva", font8))
                cellRetIva.BorderWidth = 0
                cellRetIva.BorderWidthBottom = 0.35
                Dim cellRetIslr As PdfPCell = New PdfPCell(New Phrase("Ret. ISLR", font8))
                cellRetIslr.BorderWidth = 0
                cellRetIslr.BorderWidthBottom = 0.35
                Dim cellDpsto As PdfPCell = New PdfPCell(New Phrase("Total a Depositar", font8))
                cellDpsto.BorderWidth = 0
                cellDpsto.BorderWidthBottom = 0.35
                tblVw.AddCell(cellDate)
                tblVw.AddCell(cellTkt)
                tblVw.AddCell(cellTrf)
                tblVw.AddCell(cellImp)
                tblVw.AddCell(cellCom)
                tblVw.AddCell(cellIvaCom)
                tblVw.AddCell(cellRetIva)
                tblVw.AddCell(cellRetIslr)
                tblVw.AddCell(cellDpsto)
                For Each r As DataRow In dt.Rows
                    ' CStr on a DBNull column value raises an exception, which reaches the Catch
                    ' and makes the method return Nothing.
                    cellDate = New PdfPCell(New Phrase(CStr(r("Fecha_Emision")), fuent7))
                    cellTkt = New PdfPCell(New Phrase(CStr(r("Tkt")), fuent7))
                    cellTrf = New PdfPCell(New Phrase(CStr(r("Tarifa")), fuent7))
                    cellImp = New PdfPCell(New Phrase(CStr(r("Impuesto")), fuent7))
                    cellCom = New PdfPCell(New Phrase(CStr(r("Comision")), fuent7))
                    cellIvaCom = New PdfPCell(New Phrase(CStr(r("Iva_Comision")), fuent7))
                    cellRetIva = New PdfPCell(New Phrase(CStr(r("Ret_Iva")), fuent7))
                    cellRetIslr = New PdfPCell(New Phrase(CStr(r("Ret_ISLR")), fuent7))
                    cellDpsto = New PdfPCell(New Phrase(CStr(r("Total_Deposito")), fuent7))

                    tblVw.AddCell(cellDate)
                    tblVw.AddCell(cellTkt)
                    tblVw.AddCell(cellTrf)
                    tblVw.AddCell(cellImp)
                    tblVw.AddCell(cellCom)
                    tblVw.AddCell(cellIvaCom)
                    tblVw.AddCell(cellRetIva)
                    tblVw.AddCell(cellRetIslr)
                    tblVw.AddCell(cellDpsto)
                Next
                document.Add(tblVw)
                ' Closing the document completes the PDF in ms. ToArray below still works after
                ' the stream has been closed.
                document.Close()
                pdfWrt.Close()

                dialogOverlay.Visible = True
                lbl_headmdal.Text = "Vista Previa Del Archivo"
                lbl_Enum.Text = "El Archivo se Genero Correctamente. Se encuentra ubicado en c:\Rpt_SBSP\" & nameFile
                lnkAcepmodal.Visible = False
                lnkCanclModal.Visible = False
                lnkokmodal.Visible = True

                ' The success dialog is set up here, but ShowPdf ends the response with the PDF
                ' bytes, so the modal does not render in that response.
                Return ms.ToArray()

            Catch ev As Exception
                ' Both objects are closed in the error path as well, before the dialog is filled
                ' and Nothing is returned.
                document.Close()
                pdfWrt.Close()

                dialogOverlay.Visible = True
                lbl_headmdal.Text = "Error - Vista Previa Del Archivo"
                lbl_Enum.Text = "Hubo un Error al Generar el archivo. Contacte al Departamento de Sistemas. - " & ev.ToString()
                lnkAcepmodal.Visible = False
                lnkCanclModal.Visible = False
                lnkokmodal.Visible = True
                Return Nothing
            End Try


        End Using
    End Function
    ''' <summary>
    ''' Validates the filters as the export handlers do, then only refreshes the grids. Order is
    ''' only checked when both texts parse as dates; other text goes on to llenarGrid.
    ''' </summary>
    Private Sub lnk_View_Click(sender As Object, e As EventArgs) Handles lnk_View.Click
        If txt_rngfec_dsd.Text Is Nothing Or txt_rngfec_dsd.Text = "" Or txt_rngfec_hst.Text Is Nothing Or txt_rngfec_hst.Text = "" Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe Llenar los filtros para Generar el Reporte!"
        ElseIf IsDate(txt_rngfec_dsd.Text) AndAlso IsDate(txt_rngfec_hst.Text) AndAlso CDate(txt_rngfec_dsd.Text) > CDate(txt_rngfec_hst.Text) Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "La Fecha inicial no puede ser Mayor a la Fecha Final!"
        Else
            pnl_infoError.Visible = False
            llenarGrid()
        End If

    End Sub

    ''' <summary>
    ''' Closing the dialog reveals the save panel and locks the airline and dates, because
    ''' btn_SaveRpt_Click reads them again when it stores the report.
    ''' </summary>
    Private Sub lnkAcepmodal_Click(sender As Object, e As EventArgs) Handles lnkAcepmodal.Click

        dialogOverlay.Visible = False
        pnl_datos_GenerarRpt.Visible = True
        lst_aeo.Enabled = False
        txt_rngfec_dsd.Enabled = False
        txt_rngfec_hst.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: it empties the inputs, unlocks the filters, and hides
    ''' the save panel, error panel and both grids.
    ''' </summary>
    Public Sub LimpiarData()
        txt_rngfec_dsd.Text = Nothing
        txt_rngfec_hst.Text = Nothing
        txt_MntoDscnto.Text = Nothing
        lbl_errorId.Text = Nothing
        txt_rngfec_dsd.Dispose()
        txt_rngfec_hst.Dispose()
        txt_MntoDscnto.Dispose()
        lbl_errorId.Dispose()
        txt_rngfec_dsd.Enabled = True
        txt_rngfec_hst.Enabled = True
        lst_aeo.Enabled = True
        pnl_datos_GenerarRpt.Visible = False
        pnl_infoError.Visible = False
        GrdVw_AeoNoBsp.Dispose()
        GrdVw_AeoNoBsp.Visible = False
        GrdVw_Totales.Dispose()
        GrdVw_Totales.Visible = False
    End Sub

    ''' <summary>
    ''' Closes the modal and clears the error label; it leaves every other panel as it is.
    ''' </summary>
    Private Sub Btnclosebox_Click(sender As Object, e As EventArgs) Handles Btnclosebox.Click
        lbl_errorId.Text = Nothing
        lbl_errorId.Dispose()
        dialogOverlay.Visible = False
    End Sub

    ''' <summary>
    ''' Same effect as Btnclosebox_Click: the confirmation is dropped, and the filters stay editable
    ''' because lnkAcepmodal_Click never ran.
    ''' </summary>
    Private Sub lnkCanclModal_Click(sender As Object, e As EventArgs) Handles lnkCanclModal.Click
        lbl_errorId.Text = Nothing
        lbl_errorId.Dispose()
        dialogOverlay.Visible = False
    End Sub
    ''' <summary>
    ''' Stores the report through objRequest and shows either a success or an error modal, each
    ''' ending with the OK button that reloads the page.
    ''' </summary>
    Public Sub InsertarRptNoBSP(ByVal strfecPrdo As String, ByVal strAerolinea As String, ByVal intDscnto As Decimal, ByVal strObvns As String, ByVal strUser As String, ByVal fecDsd As DateTime, ByVal fecHst As DateTime)
        Dim Mnsaj As Integer = 0
        Try
            ' The sixth argument is always 0. Any non-zero return code is turned into an exception
            ' so that it follows the same error path as a thrown one.
            Mnsaj = objRequest.InsertarRptNoBSP(strfecPrdo, strAerolinea, intDscnto, strObvns, strUser, 0, fecDsd, fecHst)
            If Mnsaj <> 0 Then Throw New Exception("intError = " & Mnsaj)
        Catch ex As Exception
            pnl_infoError.Visible = False
            lbl_errorId.Text = Nothing
            dialogOverlay.Visible = True
            lbl_headmdal.Text = "ERROR - Insertando Datos Del Reporte"
            lbl_Enum.Text = "Hubo un Error al Crear el Reporte. Comuniquese con el Departamento De Sistemas."
            lnkAcepmodal.Visible = False
            lnkCanclModal.Visible = False
            lnkokmodal.Visible = True
            ' Exit Sub keeps the success dialog below from overwriting the error dialog.
            Exit Sub
        End Try
        pnl_infoError.Visible = False
        lbl_errorId.Text = Nothing
        dialogOverlay.Visible = True
        lbl_headmdal.Text = "Insertando Datos Del Reporte"
        lbl_Enum.Text = "Se Genero el Reporte Correctamente."
        lnkAcepmodal.Visible = False
        lnkCanclModal.Visible = False
        lnkokmodal.Visible = True
    End Sub

    ''' <summary>
    ''' Requires the amount field, builds the period text "from - to", maps the airline to its code,
    ''' and saves.
    ''' </summary>
    Private Sub btn_SaveRpt_Click(sender As Object, e As EventArgs) Handles btn_SaveRpt.Click

        If txt_MntoDscnto.Text Is Nothing Or txt_MntoDscnto.Text = "" Then
            pnl_infoError.Visible = True
            lbl_errorId.Text = "Debe Llenar los filtros para Generar el Reporte!"
        Else
            pnl_infoError.Visible = False
            Dim RngFech As String = Nothing
            ' Example: inputs "A" and "B" give the period string "A - B".
            RngFech = txt_rngfec_dsd.Text & " - " & txt_rngfec_hst.Text

            Dim IataID As String = Nothing
            ' A description outside these four cases leaves IataID as Nothing, and that value is
            ' passed on to the insert as it is.
            Select Case lst_aeo.SelectedValue
                Case "RAVSA"
                    IataID = _Cons_Alias_Ravsa
                Case "Aeropostal"
                    IataID = _Cons_Alias_Aeropostal
                Case "Rutaca"
                    IataID = "5R"
                Case "ALBATROS"
                    IataID = "G2"
            End Select
            ' The amount and date texts are converted implicitly to the Decimal and DateTime
            ' parameter types at this call; the user name comes from the session value checked in
            ' Page_Load.
            InsertarRptNoBSP(RngFech, IataID, txt_MntoDscnto.Text, txt_obvns.Value.ToString(), Session("Ses_NameUser"), txt_rngfec_dsd.Text, txt_rngfec_hst.Text)
        End If

    End Sub


    ''' <summary>
    ''' Cancelling from the save panel resets the whole form through LimpiarData.
    ''' </summary>
    Private Sub lnkBtn_Cancl_Click(sender As Object, e As EventArgs) Handles lnkBtn_Cancl.Click
        LimpiarData()
    End Sub

    Private Sub lnkokmodal_Click(sender As Object, e As EventArgs) Handles lnkokmodal.Click
        dialogOverlay.Visible = False
        ' A redirect to the same page starts a fresh GET, which resets all control state.
        Response.Redirect("Reportes.aspx")
    End Sub

    ''' <summary>
    ''' Streams a server-side file to the browser as a PDF attachment. The content type and file
    ''' name are fixed whatever the extension, and an extension other than "xls" or "pdf" leaves
    ''' File_path as Nothing.
    ''' </summary>
    Public Sub OpenFiles(ByVal str_ext As String, Optional str_path As String = Nothing)
        Dim File_path As String = Nothing
        Select Case str_ext
            Case "xls"
                File_path = "C:\Users\usuario\Desktop\prueba.pdf"
            Case "pdf"
                File_path = "C:\Users\usuario\Desktop\prueba.pdf"
        End Select
        Response.Clear()
        Response.Buffer = True
        Response.AddHeader("content-disposition", "attachment;filename=ReceiptExport.pdf")
        Response.Charset = ""
        Response.ContentType = "Application/pdf"
        Response.WriteFile(File_path)
        Response.Flush()
        Response.End()
    End Sub

    ''' <summary>
    ''' Builds a short sample document (a paragraph, a phrase and a chunk) in memory with the same
    ''' writer setup as GenerarPdf.
    ''' </summary>
    Private Function CreatePDF2() As Byte()
        Dim document As New Document(iTextSharp.text.PageSize.LETTER, 50, 50, 50, 50)
        Using ms As New MemoryStream
            Dim pdfWrt As pdf.PdfWriter = pdf.PdfWriter.GetInstance(document, _
                                                             ms)
            document.Open()
            Dim docText As New Paragraph("Testing the iText pdf.")
            Dim ph As New Phrase("This is a phrase but testing some formatting also. " & vbLf &
                                    "New line here.")

            Dim chk As New Chunk("This is a chunk.")
            document.Add(docText)
            document.Add(ph)
            document.Add(chk)
            document.Close()
            Return ms.ToArray()

        End Using
    End Function

    Private Sub ShowPdf(ByVal bytesPdf As Byte())
        ' GenerarPdf gives Nothing after showing its error dialog: the page shows it.
        If bytesPdf Is Nothing Then Exit Sub
        '' clear all content output in Buffer.'
        Response.ClearContent()
        ''Clear all headers output in Buffer.'
        Response.ClearHeaders()

        'Add HTTP header to output stream'
        Response.ContentType = "application/pdf"
        ' The download name is the current server time, for example "20240105_143000.pdf" for the
        ' pattern yyyyMMdd_HHmmss, so successive exports get different names.
        Response.AddHeader("Content-Disposition", "attachment; filename=""" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".pdf""")
        ' Write binary output stream to browser Ity FileName.'
        Response.BinaryWrite(bytesPdf)
        Response.End()
        Response.Flush()
        Response.Clear()
    End Sub

    ''' <summary>
    ''' Sends the browser to the invoice report page.
    ''' </summary>
    Private Sub lnkAmex_Click(sender As Object, e As EventArgs) Handles lnkAmex.Click
        Response.Redirect("rpt_invoice.aspx")
    End Sub
End Class
