Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports ClosedXML.Excel
Imports System.IO
Imports System.Collections.ObjectModel
''' <summary>
''' Upload page for two spreadsheet report types. A workbook is uploaded and read row by row into a
''' staging table, one stored-procedure call per row. Follow-up procedures then adjust the staged
''' rows and a history record is written. Finally the staging table is streamed back as a new
''' workbook download and emptied.
''' </summary>
Public Class rpt_invoice
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' InsertarRPTMensual is called on this object after the staged rows are updated. The code
    ''' treats a return value of 1 as success and any other value as failure.
    ''' </summary>
    Dim objRequest As New Request
    ''' <summary>
    ''' These folder paths are read from the application settings each time the page object is
    ''' created. They are joined to file names by plain concatenation, so each configured value must
    ''' end with a path separator for the resulting path to land inside the folder.
    ''' </summary>
    Public str_rutFileNew As String = ConfigurationManager.AppSettings("str_rutFileNew")
    Public str_rutFileBackup As String = ConfigurationManager.AppSettings("str_rutFileBackup")
    Public str_rutFileProces As String = ConfigurationManager.AppSettings("str_rutFileProces")
    Public str_rutFileError As String = ConfigurationManager.AppSettings("str_rutFileError")
    Public str_rutFileLog As String = ConfigurationManager.AppSettings("str_rutFileLog")
    ''' <summary>
    ''' Holds the cells of the invoice row being read, in column order. It is a VB Collection, so it
    ''' is 1-based: index 1 is column A and index 65 is column BM. It is emptied after each row so
    ''' that the next row starts again at index 1.
    ''' </summary>
    Public Datos_BSP As New Collection
    ''' <summary>
    ''' Plays the same role for the flyers report, holding columns 1 to 22 (A to V) of the row
    ''' currently being read.
    ''' </summary>
    Public Datos_RptFlyrs As New Collection
    '''''''''''''''''''''''''''''''''''' PAGE LOAD ''''''''''''''''''''''''''
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim str_userName As String = Nothing

        ' The report list is bound only on the first GET. On postbacks its items and selection
        ' come back from view state. Rebinding here would rebuild the items before the click
        ' handler reads the selection.
        If Not IsPostBack Then
            '''' Cargar los tipos de reporte
            CargarTipoReporte()
        Else


        End If

        '' Captura de Variable de Sesion
        str_userName = Session("Ses_NameUser")
        ' Both operands of Or are evaluated. A missing session value is Nothing, and in VB Nothing
        ' = "" is also True, so either case sends the user to the login page. Response.Redirect
        ' ends the response, so CargarArchivos does not run for anonymous requests. The list
        ' binding above has already happened by then.
        If str_userName Is Nothing Or str_userName = "" Then
            Response.Redirect("login.aspx")
        Else

            ' This runs on every authenticated request, postbacks included, before any button
            ' handler.
            CargarArchivos()
        End If

    End Sub
    ''''''''''''''''''''''''' RECORRER LOS ARCHIVOS RECIBIDOS ''''''''''''''''''''''''
    Public Sub CargarArchivos()
        Dim Col_Archivos As ReadOnlyCollection(Of String) = Nothing
        Dim files As ReadOnlyCollection(Of String) = Nothing
        Dim nombre_Archivo As String = Nothing
        Dim fechArchivo As String = Nothing

        ' If the upload folder is missing, only the dialog panel is shown. If it exists, the files
        ' are listed and each name is read in turn, but no name is kept after the method returns.
        If My.Computer.FileSystem.DirectoryExists(str_rutFileNew) Then

            Col_Archivos = My.Computer.FileSystem.GetFiles(str_rutFileNew)

            ' An empty folder gives a count of 0 and skips the loop.
            If Col_Archivos.Count >= 1 Then

                files = My.Computer.FileSystem.GetFiles(str_rutFileNew)

                For Each archivo_bsp In files

                    nombre_Archivo = Path.GetFileName(archivo_bsp)
                Next

            End If
        Else
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "El Directorio de Carga de los Archivos, no esta creado. Contacte al Administrador del Sistema."
        End If

    End Sub

    ''' <summary>
    ''' Loads the report-type list from the report table. The button handler later decides which
    ''' reader to run from the selected entry.
    ''' </summary>
    Public Sub CargarTipoReporte()
        'capturemos en nuestro caso los datos de la base 
        Dim str_sql As String
        str_sql = "select id,str_nombreRpt from dbo.SOLRENOR_RptAmex"
        Dim da As New SqlClient.SqlDataAdapter(str_sql, _str_Conexion)
        Dim tabla As New DataTable
        Try
            da.Fill(tabla)
            lst_tipoRptId.DataSource = tabla
            lst_tipoRptId.DataMember = "id"
            ' Only DataValueField is set, so each item's value is str_nombreRpt. With no text
            ' field, the item shows that same value. The upload handler compares the selected
            ' item's text with the literals "Reporte Invoice" and "Reporte Flyers", so table rows
            ' must carry exactly those names.
            lst_tipoRptId.DataValueField = "str_nombreRpt"
            lst_tipoRptId.DataBind()
        Catch ex As Exception
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "No se cargaron los tipos de Reporte. Contacte al Administrador del Sistema."
        End Try


    End Sub
    ''''''''''''''''''''''''''''''''' Creacion del archivo LOG '''''''''''''''''''''''''''''''
    Public Sub LogFile(ByVal str_TxtErrorlog As String)

        Dim nombreArchivo As String
        Dim objStream As System.IO.Stream = Nothing
        Dim objWriter As System.IO.StreamWriter = Nothing

        Try

            ' The log folder is created on first use, so the file open below does not fail on a
            ' missing directory.
            If (Not System.IO.Directory.Exists(str_rutFileLog)) Then
                System.IO.Directory.CreateDirectory(str_rutFileLog)
            End If


            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' One file per day: the log folder, then "Archivo", then the current date as ddMMyyyy,
            ' then ".txt". All entries written on the same day go into the same file.
            nombreArchivo = str_rutFileLog & "Archivo" & Format(Today.Date, "ddMMyyyy") & ".txt"

            ' If the day's file already exists it is opened for append, otherwise it is created.
            ' Either way the new line goes at the end.
            If (System.IO.File.Exists(nombreArchivo)) Then
                objStream = System.IO.File.Open(nombreArchivo, IO.FileMode.Append)
            Else
                objStream = System.IO.File.Create(nombreArchivo)
            End If


            ' Encoding.Default is the system's ANSI code page on the .NET Framework, so accented
            ' text is written in that code page, not UTF-8.
            objWriter = New System.IO.StreamWriter(objStream, System.Text.Encoding.Default)

            objWriter.WriteLine(str_TxtErrorlog)

            ' Closing the writer flushes the line and closes the underlying file stream.
            objWriter.Close()
        Catch ex As Exception

            ' Any failure is swallowed here. Callers such as FileMove and FileBackup never learn
            ' that the log line was lost. The writer is closed only if it was created.
            If objWriter IsNot Nothing Then
                objWriter.Close()
            End If

        End Try

    End Sub
    ''''''''''''''''''''''''''''''''' Cargando Informaciòn al Servidor '''''''''''''''''''''''''''''''
    Private Sub btn_rptguardarID_Click(sender As Object, e As EventArgs) Handles btn_rptguardarID.Click
        Dim str_tipoReporte As String = Nothing
        ' The ?. operator gives Nothing when no item is selected. Nothing matches neither report
        ' name, so it falls into the error branch below.
        str_tipoReporte = lst_tipoRptId.SelectedItem?.ToString()
        '''' File Up Load
        If FileUp_RptInvcId.HasFile Then
            Try
                ' The upload is saved under its own file name in the upload folder. That same path
                ' is then passed to the reader, and to FileMove when the sheet has no rows.
                FileUp_RptInvcId.PostedFile.SaveAs(str_rutFileNew + FileUp_RptInvcId.FileName)
                ' The staging table of the chosen report is emptied before reading, so the
                ' exported workbook holds only the rows of this file.
                If str_tipoReporte = "Reporte Invoice" Then
                    BorrarDatosInvoice()
                    Leer_Detalles(str_rutFileNew + FileUp_RptInvcId.FileName)
                ElseIf str_tipoReporte = "Reporte Flyers" Then
                    BorrarDatosFlyrs()
                    Leer_DetallesRptFlyrs(str_rutFileNew + FileUp_RptInvcId.FileName)
                Else
                    pnl_dialogoID.Visible = True
                    lbl_contentmodalID.Text = "Error - No se pudo cargar el tipo de Reporte. Contacte al Administrador del Sistema."
                End If

            Catch ex As Exception
                ' Exceptions from saving, reading, inserting or exporting land here. Both insert
                ' methods rethrow. The full exception text is shown in the dialog.
                pnl_dialogoID.Visible = True
                lbl_contentmodalID.Text = "Error - " & ex.ToString()

            End Try

        Else
            ' This branch is reached when the upload control carries no file in this postback.
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error - No se ha cargado ningún archivo. Por favor seleccione un archivo."
        End If

    End Sub
    ''' <summary>
    ''' Hides the dialog and reloads the page with a fresh GET. That request rebinds the report list
    ''' and starts with no message shown.
    ''' </summary>
    Private Sub imgbtn_dialogocerrarID_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imgbtn_dialogocerrarID.Click
        pnl_dialogoID.Visible = False
        Response.Redirect("rpt_invoice.aspx")
    End Sub
    '''''''''''''''''''''''''''''''''''''''''' Crear Colecciones de Datos
    Public Sub Leer_Detalles(ByVal str_ruta As String)
        ' Reads the saved workbook into the invoice staging table, one procedure call per row. The
        ' order is fixed: insert all rows, run the update batch, write the history record, then
        ' export. Each step runs only if the previous one succeeded.
        Dim iteration As Integer = 0
        Dim columns As Integer = 0
        Dim valorCelda As Object
        Dim fila As Integer
        Dim columna As Integer
        ' The file is opened with ClosedXML and only the first worksheet is read.
        Dim libro As New XLWorkbook(str_ruta)
        Dim sheet1 = libro.Worksheet(1)
        valorCelda = Nothing
        fila = 0
        columna = 0
        Dim int_Usuario As Integer = 0

        ' The session value is converted to Integer implicitly. A missing value becomes 0 and is
        ' still passed to the history insert.
        int_Usuario = Session(_Sess_ceduser)
        ' iteration is the row count the worksheet reports. Every row from 1 up to it, the first
        ' row included, is sent to the insert procedure.
        iteration = sheet1.Rows.Count

        ' 65 columns, A to BM, one for each parameter of Guardar_DataRptInvoice.
        ' SalidaReporteExcel writes the same 65 columns back.
        columns = 65
        If iteration >= 1 Then
            For fila = 1 To iteration
                For columna = 1 To columns
                    ' Example: with fila = 3 and columna = 2, cell B3 is read and becomes
                    ' Datos_BSP(2) for that row.
                    valorCelda = sheet1.Cell(fila, columna).Value
                    Datos_BSP.Add(valorCelda)
                Next
                ' Guardar_DataRptInvoice reads Datos_BSP by position, so it must run after the 65
                ' cells are added and before the Clear.
                Guardar_DataRptInvoice()
                ' Clearing makes the next row start again at index 1. Without it the second row
                ' would occupy indexes 66 to 130 and the insert would resend the first row.
                Datos_BSP.Clear()
            Next

            '' Despues de Recorrer el archivo actualizar los datos en la base de datos
            If ActualizacionCamposAmex() Then
                ''''''''''''Generar Data del reporte Historico
                If objRequest.InsertarRPTMensual(int_Usuario, Rpt_Amex.Invoice) = 1 Then ''''''Insertar reporte mensual historico
                    ' SalidaReporteExcel streams the workbook, empties the staging table and ends
                    ' the response, so nothing after it runs on success.
                    SalidaReporteExcel()
                Else
                    pnl_dialogoID.Visible = True
                    lbl_contentmodalID.Text = "Error generando los datos a historico. Contacte al Administrador del Sistema."
                End If

            Else
                pnl_dialogoID.Visible = True
                lbl_contentmodalID.Text = "Error actualizando el archivo de Excel cargado. Contacte al Administrador del Sistema."
            End If
        Else
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error - El archivo no tiene registros."
            ' When the sheet reports no rows, the uploaded file is moved from the upload folder to
            ' the error folder, replacing any file of that name there.
            FileMove(str_rutFileNew + FileUp_RptInvcId.FileName, str_rutFileError & FileUp_RptInvcId.FileName, str_rutFileNew)
        End If


    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' Reporte Flyers 
    Public Sub Leer_DetallesRptFlyrs(ByVal str_ruta As String)
        ' Follows the same flow as Leer_Detalles for the flyers report. It reads 22 columns per
        ' row into Datos_RptFlyrs, inserts them through Guardar_DataRptFlyers, then runs the
        ' flyers update batch and the flyers history type.
        Dim iteration As Integer = 0
        Dim columns As Integer = 0
        Dim valorCelda As Object
        Dim fila As Integer
        Dim columna As Integer
        Dim libro As New XLWorkbook(str_ruta)
        Dim sheet1 = libro.Worksheet(1)
        valorCelda = Nothing
        fila = 0
        columna = 0
        Dim int_Usuario As Integer = 0

        int_Usuario = Session(_Sess_ceduser)
        iteration = sheet1.Rows.Count

        ' 22 columns, A to V. SalidaReporteExcel_Flyers writes 22 columns back.
        columns = 22
        If iteration >= 1 Then
            For fila = 1 To iteration
                For columna = 1 To columns
                    valorCelda = sheet1.Cell(fila, columna).Value
                    ' Column k of the row becomes Datos_RptFlyrs(k). Guardar_DataRptFlyers relies
                    ' on this numbering.
                    Datos_RptFlyrs.Add(valorCelda)
                Next
                Guardar_DataRptFlyers()
                Datos_RptFlyrs.Clear()
            Next
            ' Runs only after every row was inserted, because an insert failure rethrows and
            ' leaves this method.
            If ActualizacionCamposRptFlyrs() Then
                If objRequest.InsertarRPTMensual(int_Usuario, Rpt_Amex.Flyrs) = 1 Then ''''''Insertar reporte mensual historico
                    SalidaReporteExcel_Flyers()
                    ' Reached when the export returns instead of ending the response, for example
                    ' when its read of the staging table fails. The staging table is then emptied
                    ' here too.
                    BorrarDatosFlyrs()
                Else
                    pnl_dialogoID.Visible = True
                    lbl_contentmodalID.Text = "Error generando los datos a historico. Contacte al Administrador del Sistema."
                End If
            Else
                pnl_dialogoID.Visible = True
                lbl_contentmodalID.Text = "Error actualizando el archivo de Excel cargado. Contacte al Administrador del Sistema."
            End If
        Else
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error - El archivo no tiene registros."
            ' Same handling as the invoice reader: an empty sheet sends the uploaded file to the
            ' error folder.
            FileMove(str_rutFileNew + FileUp_RptInvcId.FileName, str_rutFileError & FileUp_RptInvcId.FileName, str_rutFileNew)
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''' Guardar Flyers ''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Guardar_DataRptFlyers()
        ' Informar la Conexiòn a utilizar.
        Dim objConn As New SqlClient.SqlConnection

        ' Each call builds its own connection and command for a single row, and both are disposed
        ' at the end of the call.
        objConn.ConnectionString = _str_Conexion

        ' Informamos el SP que se utilizarà para insertar los datos del reporte
        Dim objCmd As New SqlClient.SqlCommand("AMEX_InsertarReporteExcel_LVQFLT", objConn)
        objCmd.CommandType = CommandType.StoredProcedure

        Dim HoraSalida As DateTime
        Dim FechaHoraLlegada As DateTime
        Dim HoraFormula As DateTime
        Dim NumeroBoleto As String
        Dim FechaEmision As String
        Dim NroFactura As String
        Dim Localizador As String
        Dim NroSalida As String
        Dim NumeroLlegada As String
        Dim NumeroIata As String

        ' Pattern used for several columns: a non-numeric value becomes the string "0", and a
        ' numeric one becomes its string form. A value equal to Nothing is then sent as DBNull by
        ' the IIf below. Example: "N/A" sends "0" and 45123 sends "45123".
        If IsNumeric(Datos_RptFlyrs(1)) = False Then
            FechaEmision = "0"
        Else
            FechaEmision = CStr(Datos_RptFlyrs(1))
        End If

        ' IIf evaluates both branches before choosing, so every expression passed to it runs even
        ' when the cell is empty.
        objCmd.Parameters.AddWithValue("@x_FechaEmision", IIf(Datos_RptFlyrs(1) = Nothing, DBNull.Value, FechaEmision))

        If IsNumeric(Datos_RptFlyrs(2)) = False Then
            NroFactura = "0"
        Else
            NroFactura = CStr(Datos_RptFlyrs(2))
        End If

        objCmd.Parameters.AddWithValue("@x_Factura", IIf(Datos_RptFlyrs(2) = Nothing, DBNull.Value, NroFactura))
        objCmd.Parameters.AddWithValue("@x_CampoBlanco1", IIf(Datos_RptFlyrs(3) = Nothing, DBNull.Value, Datos_RptFlyrs(3)))

        ' Column D (index 4) is never read. The procedure always receives the literal "0" for this
        ' parameter.
        objCmd.Parameters.AddWithValue("@x_Cero", "0")
        If IsNumeric(Datos_RptFlyrs(5)) = False Then
            Localizador = "0"
        Else
            Localizador = CStr(Datos_RptFlyrs(5))
        End If
        ' The variable Localizador is reused here for column E and sent as @x_NroSegmento. It is
        ' overwritten with column U further down.
        objCmd.Parameters.AddWithValue("@x_NroSegmento", IIf(Datos_RptFlyrs(5) = Nothing, DBNull.Value, Localizador))
        objCmd.Parameters.AddWithValue("@x_Origen", IIf(Datos_RptFlyrs(6) = Nothing, DBNull.Value, Datos_RptFlyrs(6)))
        objCmd.Parameters.AddWithValue("@x_Destino", IIf(Datos_RptFlyrs(7) = Nothing, DBNull.Value, CStr(Datos_RptFlyrs(7))))
        ' An empty airline cell is sent as the string "0" rather than DBNull.
        objCmd.Parameters.AddWithValue("@x_Aerolinea", IIf(Datos_RptFlyrs(8) = Nothing, "0", CStr(Datos_RptFlyrs(8))))


        If IsNumeric(Datos_RptFlyrs(9)) = False Then
            NumeroBoleto = "0"
        Else
            NumeroBoleto = CStr(Datos_RptFlyrs(9))
        End If
        objCmd.Parameters.AddWithValue("@x_Boleto", IIf(Datos_RptFlyrs(9) = Nothing, DBNull.Value, NumeroBoleto))

        objCmd.Parameters.AddWithValue("@x_NumeroVuelo", IIf(Datos_RptFlyrs(10) = Nothing, DBNull.Value, CStr(Datos_RptFlyrs(10))))

        objCmd.Parameters.AddWithValue("@x_CampoBlanco2", IIf(Datos_RptFlyrs(11) = Nothing, DBNull.Value, Datos_RptFlyrs(11)))
        objCmd.Parameters.AddWithValue("@x_Clase", IIf(Datos_RptFlyrs(12) = Nothing, DBNull.Value, Datos_RptFlyrs(12)))

        If IsNumeric(Datos_RptFlyrs(13)) = False Then
            NroSalida = "0"
        Else
            NroSalida = CStr(Datos_RptFlyrs(13))
        End If

        objCmd.Parameters.AddWithValue("@x_FechaSalida", IIf(Datos_RptFlyrs(13) = Nothing, DBNull.Value, NroSalida))

        ' CDate is applied without a check. A column N value that cannot be converted raises an
        ' exception, which reaches the click handler. Rows inserted before it stay in the table.
        HoraSalida = CDate(Datos_RptFlyrs(14))
        ' Only the time of day is sent, as 24-hour "HH:mm". For example, a value of 2:30 PM
        ' becomes "14:30".
        objCmd.Parameters.AddWithValue("@x_HoraSalida", IIf(HoraSalida = Nothing, DBNull.Value, HoraSalida.ToString("HH:mm")))

        If IsNumeric(Datos_RptFlyrs(15)) = False Then
            NumeroLlegada = "0"
        Else
            NumeroLlegada = CStr(Datos_RptFlyrs(15))
        End If
        objCmd.Parameters.AddWithValue("@x_FechaLlegada", IIf(Datos_RptFlyrs(15) = Nothing, DBNull.Value, NumeroLlegada))
        '''''''''''''''''''
        FechaHoraLlegada = CDate(Datos_RptFlyrs(16))


        ' The "formula" value is the departure time plus one hour. 14:30 gives "15:30", and 23:30
        ' gives "00:30" because only HH:mm is sent. Column P is converted only to choose between
        ' DBNull and this value.
        HoraFormula = HoraSalida + TimeSpan.Parse("01:00")
        objCmd.Parameters.AddWithValue("@x_formula", IIf(FechaHoraLlegada = Nothing, DBNull.Value, HoraFormula.ToString("HH:mm")))
        ''''''''''''''''''

        HoraSalida = CDate(HoraSalida.ToString("HH:mm"))
        ' Column Q (index 17) is never read. The arrival-time parameter gets the fixed text
        ' "01:00" unless HoraFormula equals the default DateTime.
        objCmd.Parameters.AddWithValue("@x_HoraLlegada", IIf(HoraFormula = Nothing, DBNull.Value, "01:00"))


        If IsNumeric(Datos_RptFlyrs(18)) = False Then
            NumeroIata = "0"
        Else
            NumeroIata = CStr(Datos_RptFlyrs(18))
        End If

        ' IATA (column R) follows the same numeric-or-"0" rule as the date columns above.
        objCmd.Parameters.AddWithValue("@x_IATA", IIf(Datos_RptFlyrs(18) = Nothing, DBNull.Value, NumeroIata))

        objCmd.Parameters.AddWithValue("@x_TipoViaje", IIf(Datos_RptFlyrs(19) = Nothing, DBNull.Value, Datos_RptFlyrs(19)))
        objCmd.Parameters.AddWithValue("@x_CampoBlanco3", IIf(Datos_RptFlyrs(20) = Nothing, DBNull.Value, Datos_RptFlyrs(20)))
        ' CStr of Nothing gives an empty string, but the IIf still sends DBNull when column U
        ' equals Nothing.
        Localizador = CStr(Datos_RptFlyrs(21))
        objCmd.Parameters.AddWithValue("@x_Localizador", IIf(Datos_RptFlyrs(21) = Nothing, DBNull.Value, Localizador))
        objCmd.Parameters.AddWithValue("@x_NombrePasajero", IIf(Datos_RptFlyrs(22) = Nothing, DBNull.Value, Datos_RptFlyrs(22)))


        ' The connection is opened only inside Try. On failure the connection and command are
        ' disposed and the exception is rethrown, which stops the row loop in
        ' Leer_DetallesRptFlyrs at this row.
        Try
            '' Se abre la conexiòn
            objConn.Open()
            objCmd.ExecuteNonQuery()
        Catch ex As Exception
            objConn.Dispose()
            objCmd.Dispose()
            objConn.Close()
            Throw
        Finally
            objConn.Dispose()
            objCmd.Dispose()
            objConn.Close()
        End Try

        '' Cerrar la conexiòn
        objConn.Close()
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Insertar el Archivo BSP
    Public Sub Guardar_DataRptInvoice()

        ' Informar la Conexiòn a utilizar.
        Dim objConn As New SqlClient.SqlConnection

        ' One connection per row, opened before the command and its parameters are built.
        objConn.ConnectionString = _str_Conexion
        '' Se abre la conexiòn
        objConn.Open()

        ' Informamos el SP que se utilizarà para insertar los datos del reporte
        Dim objCmd As New SqlClient.SqlCommand("AMEX_InsertarReporteExcel", objConn)
        objCmd.CommandType = CommandType.StoredProcedure


        ' Parameters match by position: parameter n takes Datos_BSP(n), which is sheet column n (1
        ' = A, 26 = Z, 27 = AA, 65 = BM). Values equal to Nothing go as DBNull, except where the
        ' IIf supplies a fixed default.
        objCmd.Parameters.AddWithValue("@1_FechaEmisionTKT", IIf(Datos_BSP(1) = Nothing, DBNull.Value, CStr(Datos_BSP(1))))
        objCmd.Parameters.AddWithValue("@2_NroFactura", IIf(Datos_BSP(2) = Nothing, DBNull.Value, CStr(Datos_BSP(2))))
        objCmd.Parameters.AddWithValue("@3_CampoBlanco1", IIf(Datos_BSP(3) = Nothing, DBNull.Value, Datos_BSP(3)))
        ' Some parameters never receive DBNull because a fixed default replaces an empty cell. An
        ' empty column D is sent as "1". Other columns below use "0", " ", "0.00", "A" or "AX" the
        ' same way.
        objCmd.Parameters.AddWithValue("@4_CampoValor1", IIf(Datos_BSP(4) = Nothing, "1", CStr(Datos_BSP(4))))
        objCmd.Parameters.AddWithValue("@5_Localizador", IIf(Datos_BSP(5) = Nothing, DBNull.Value, Datos_BSP(5)))
        objCmd.Parameters.AddWithValue("@6_FormaPago", IIf(Datos_BSP(6) = Nothing, DBNull.Value, Datos_BSP(6)))
        objCmd.Parameters.AddWithValue("@7_TipoPago", IIf(Datos_BSP(7) = Nothing, DBNull.Value, CStr(Datos_BSP(7))))
        objCmd.Parameters.AddWithValue("@8_CampoCero1", IIf(Datos_BSP(8) = Nothing, "0", CStr(Datos_BSP(8))))
        objCmd.Parameters.AddWithValue("@9_CodClienteDK", IIf(Datos_BSP(9) = Nothing, DBNull.Value, CStr(Datos_BSP(9))))
        objCmd.Parameters.AddWithValue("@10_NroTKT", IIf(Datos_BSP(10) = Nothing, DBNull.Value, CStr(Datos_BSP(10))))
        objCmd.Parameters.AddWithValue("@11_TipoConjuncion", IIf(Datos_BSP(11) = Nothing, "0", CStr(Datos_BSP(11))))
        objCmd.Parameters.AddWithValue("@12_NombrePasajero", IIf(Datos_BSP(12) = Nothing, DBNull.Value, Datos_BSP(12)))
        objCmd.Parameters.AddWithValue("@13_TipoTarjeta", IIf(Datos_BSP(13) = Nothing, DBNull.Value, Datos_BSP(13)))
        ''Campo 14 
        Dim str_NroTarjeta As String = Nothing
        If (IsNumeric(Datos_BSP(14))) = True Then
            ' Numeric card values pass through CDec before CStr so a large number comes out as
            ' plain digits. For example, a Double of 1E+16 becomes "10000000000000000" instead of
            ' "1E+16". Text values are passed as they are.
            str_NroTarjeta = CStr(CDec(Datos_BSP(14)))
        Else
            str_NroTarjeta = CStr(Datos_BSP(14))
        End If


        objCmd.Parameters.AddWithValue("@14_NroTarjeta", IIf(Datos_BSP(14) = Nothing, DBNull.Value, str_NroTarjeta))
        objCmd.Parameters.AddWithValue("@15_Reembolsado", IIf(Datos_BSP(15) = Nothing, " ", Datos_BSP(15)))
        objCmd.Parameters.AddWithValue("@16_CampoBlanco2", IIf(Datos_BSP(16) = Nothing, DBNull.Value, Datos_BSP(16)))
        objCmd.Parameters.AddWithValue("@17_CampoCero2", IIf(Datos_BSP(17) = Nothing, "0", CStr(Datos_BSP(17))))

        objCmd.Parameters.AddWithValue("@18_CodAerolinea", IIf(Datos_BSP(18) = Nothing, DBNull.Value, Datos_BSP(18)))
        objCmd.Parameters.AddWithValue("@19_TipoViaje", IIf(Datos_BSP(19) = Nothing, DBNull.Value, Datos_BSP(19)))
        objCmd.Parameters.AddWithValue("@20_MontoTotalTKT", IIf(Datos_BSP(20) = Nothing, DBNull.Value, Datos_BSP(20)))
        objCmd.Parameters.AddWithValue("@21_Tasas", IIf(Datos_BSP(21) = Nothing, DBNull.Value, Datos_BSP(21)))
        objCmd.Parameters.AddWithValue("@22_Tarifa", IIf(Datos_BSP(22) = Nothing, DBNull.Value, Datos_BSP(22)))
        objCmd.Parameters.AddWithValue("@23_TarifaPublicada", IIf(Datos_BSP(23) = Nothing, DBNull.Value, Datos_BSP(23)))
        objCmd.Parameters.AddWithValue("@24_TarifaAlta", IIf(Datos_BSP(24) = Nothing, "0.00", Datos_BSP(24)))
        objCmd.Parameters.AddWithValue("@25_TarifaBaja", IIf(Datos_BSP(25) = Nothing, "0.00", Datos_BSP(25)))
        objCmd.Parameters.AddWithValue("@26_Moneda", IIf(Datos_BSP(26) = Nothing, DBNull.Value, Datos_BSP(26)))
        objCmd.Parameters.AddWithValue("@27_Ruta", IIf(Datos_BSP(27) = Nothing, DBNull.Value, Datos_BSP(27)))

        objCmd.Parameters.AddWithValue("@28_CampoBlanco3", IIf(Datos_BSP(28) = Nothing, " ", Datos_BSP(28)))
        objCmd.Parameters.AddWithValue("@29_IATA", IIf(Datos_BSP(29) = Nothing, DBNull.Value, CStr(Datos_BSP(29))))
        objCmd.Parameters.AddWithValue("@30_IataPais", IIf(Datos_BSP(30) = Nothing, DBNull.Value, CStr(Datos_BSP(30))))

        objCmd.Parameters.AddWithValue("@31_CodRazonAerea", IIf(Datos_BSP(31) = Nothing, DBNull.Value, Datos_BSP(31)))
        objCmd.Parameters.AddWithValue("@32_CampoValor1_2", IIf(Datos_BSP(32) = Nothing, "1", CStr(Datos_BSP(32))))
        objCmd.Parameters.AddWithValue("@33_CampoA", IIf(Datos_BSP(33) = Nothing, "A", Datos_BSP(33)))
        objCmd.Parameters.AddWithValue("@34_CampoBlanco4", IIf(Datos_BSP(34) = Nothing, DBNull.Value, Datos_BSP(34)))
        objCmd.Parameters.AddWithValue("@35_CampoAX", IIf(Datos_BSP(35) = Nothing, "AX", Datos_BSP(35)))

        objCmd.Parameters.AddWithValue("@36_CampoCero3", IIf(Datos_BSP(36) = Nothing, "0", CStr(Datos_BSP(36))))
        ''''''''' Campo 37
        Dim str_fechaArchBsp As String
        ' The trip start date (column AK) follows the numeric-or-"0" rule: non-numeric text is
        ' sent as "0" and an empty cell as DBNull.
        If IsNumeric(Datos_BSP(37)) = False Then
            str_fechaArchBsp = "0"
        Else
            str_fechaArchBsp = CStr(Datos_BSP(37))
        End If
        objCmd.Parameters.AddWithValue("@37_FechaInicioViaje", IIf(Datos_BSP(37) = Nothing, DBNull.Value, str_fechaArchBsp))
        objCmd.Parameters.AddWithValue("@38_CampoCero4", IIf(Datos_BSP(38) = Nothing, "0", CStr(Datos_BSP(38))))
        objCmd.Parameters.AddWithValue("@39_ComisionTKT", IIf(Datos_BSP(39) = Nothing, DBNull.Value, Datos_BSP(39)))
        objCmd.Parameters.AddWithValue("@40_TipoTKT", IIf(Datos_BSP(40) = Nothing, DBNull.Value, Datos_BSP(40)))
        objCmd.Parameters.AddWithValue("@41_FechaReserva", IIf(Datos_BSP(41) = Nothing, DBNull.Value, Datos_BSP(41)))
        objCmd.Parameters.AddWithValue("@42_IndicadorFee", IIf(Datos_BSP(42) = Nothing, DBNull.Value, Datos_BSP(42)))
        objCmd.Parameters.AddWithValue("@43_FeeDolares", IIf(Datos_BSP(43) = Nothing, DBNull.Value, Datos_BSP(43)))

        objCmd.Parameters.AddWithValue("@44_IndicadorDescuento", IIf(Datos_BSP(44) = Nothing, DBNull.Value, CStr(Datos_BSP(44))))

        objCmd.Parameters.AddWithValue("@45_DescuentoDolares", IIf(Datos_BSP(45) = Nothing, DBNull.Value, CStr(Datos_BSP(45))))
        objCmd.Parameters.AddWithValue("@46_Telefono_G4", IIf(Datos_BSP(46) = Nothing, DBNull.Value, Datos_BSP(46)))
        objCmd.Parameters.AddWithValue("@47_Solicitante_G5", IIf(Datos_BSP(47) = Nothing, DBNull.Value, Datos_BSP(47)))

        ''datos_bsp48 @
        Dim dato As Object
        If Datos_BSP(48) = Nothing Then
            dato = Nothing
        ElseIf Datos_BSP(48) = "" Then
            dato = Nothing
        Else
            Dim digi() As String = Split(Datos_BSP(48), "@")

            ' UBound >= 1 guards a value with no "@". In that case Split returns a single element
            ' and digi(1) would be out of range. AndAlso skips that access.
            If UBound(digi) >= 1 AndAlso digi(1) = "AGENCIA.EXAMPLE" Then
                dato = DBNull.Value
            Else
                dato = Datos_BSP(48).ToString
            End If
        End If


        ' The outer IIf repeats the Nothing test. For any other cell the value chosen above is
        ' sent.
        objCmd.Parameters.AddWithValue("@48_Email_G3", IIf(Datos_BSP(48) = Nothing, DBNull.Value, dato))
        objCmd.Parameters.AddWithValue("@49_Segment_G7", IIf(Datos_BSP(49) = Nothing, DBNull.Value, Datos_BSP(49)))
        objCmd.Parameters.AddWithValue("@50_Cod_Pais_G9", IIf(Datos_BSP(50) = Nothing, DBNull.Value, Datos_BSP(50)))
        objCmd.Parameters.AddWithValue("@51_Activity_Code_U3", IIf(Datos_BSP(51) = Nothing, DBNull.Value, Datos_BSP(51)))
        objCmd.Parameters.AddWithValue("@52_Autorizador_U6", IIf(Datos_BSP(52) = Nothing, DBNull.Value, Datos_BSP(52)))
        objCmd.Parameters.AddWithValue("@53_Gin_Number_U2", IIf(Datos_BSP(53) = Nothing, DBNull.Value, Datos_BSP(53)))
        objCmd.Parameters.AddWithValue("@54_Cent_Costo_U8", IIf(Datos_BSP(54) = Nothing, DBNull.Value, Datos_BSP(54)))
        objCmd.Parameters.AddWithValue("@55_Prop_Viaje_U4", IIf(Datos_BSP(55) = Nothing, DBNull.Value, Datos_BSP(55)))
        objCmd.Parameters.AddWithValue("@56_Motivo_REchazoRC", IIf(Datos_BSP(56) = Nothing, DBNull.Value, Datos_BSP(56)))

        ''''''''''''''''''''''''''' 57
        objCmd.Parameters.AddWithValue("@57_Cliente", IIf(Datos_BSP(57) = Nothing, DBNull.Value, Datos_BSP(57)))

        objCmd.Parameters.AddWithValue("@58_FechaFactura", IIf(Datos_BSP(58) = Nothing, DBNull.Value, CStr(Datos_BSP(58))))
        objCmd.Parameters.AddWithValue("@59_CodIATA", IIf(Datos_BSP(59) = Nothing, DBNull.Value, CStr(Datos_BSP(59))))
        objCmd.Parameters.AddWithValue("@60_NroFactura2", IIf(Datos_BSP(60) = Nothing, DBNull.Value, CStr(Datos_BSP(60))))
        objCmd.Parameters.AddWithValue("@61_NombrePasajero2", IIf(Datos_BSP(61) = Nothing, DBNull.Value, Datos_BSP(61)))
        objCmd.Parameters.AddWithValue("@62_TieneUDID", IIf(Datos_BSP(62) = Nothing, DBNull.Value, Datos_BSP(62)))
        objCmd.Parameters.AddWithValue("@63_ContadorUDID", IIf(Datos_BSP(63) = Nothing, DBNull.Value, Datos_BSP(63)))
        objCmd.Parameters.AddWithValue("@64_CentroCosto", IIf(Datos_BSP(64) = Nothing, DBNull.Value, Datos_BSP(64)))
        objCmd.Parameters.AddWithValue("@65_Localizador1", IIf(Datos_BSP(65) = Nothing, DBNull.Value, Datos_BSP(65)))

        ' The insert runs here. On failure the connection and command are disposed and the
        ' exception is rethrown, so the caller's loop stops at this row and the click handler
        ' shows the error.
        Try
            objCmd.ExecuteNonQuery()
        Catch ex As Exception

            objConn.Dispose()
            objCmd.Dispose()

            objConn.Close()
            Throw

        Finally
            objConn.Dispose()
            objCmd.Dispose()

            objConn.Close()
        End Try

        '' Cerrar la conexiòn
        objConn.Close()

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    '' actualizar los datos  ''''''''''''''''''''''''''''''''''''''''''''

    Public Function ActualizacionCamposAmex() As Boolean
        Dim str_Actualizacion As String = ""
        ' Nine procedures are sent as one batch in a single round trip and run in the listed
        ' order. Fill is used only to execute them, and the DataTable is discarded.
        str_Actualizacion = "EXEC dbo.AMEX_ActualizarLocalizador EXEC dbo.AMEX_ActualizarFechasKiu EXEC dbo.AMEX_ActualizarCodRazonAerea EXEC dbo.AMEX_ActualizarEmail EXEC dbo.AMEX_ActualizarFechaSabre EXEC dbo.AMEX_ActualizarPropositoViaje EXEC dbo.AMEX_ActualizarSolicitante EXEC dbo.AMEX_ActualizarTarifas EXEC dbo.AMEX_CentroCosto "
        Dim da As New SqlClient.SqlDataAdapter(str_Actualizacion, _str_Conexion)
        Dim dt As New DataTable
        Try
            ' True means the batch finished without raising. Any exception from any procedure
            ' gives False. Work done by procedures before a failing one is not undone by this
            ' method.
            da.Fill(dt)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ActualizacionCamposRptFlyrs() As Boolean
        Dim str_Actualizacion As String = ""
        ' The flyers table gets a batch of two procedures, run in order. The result is handled the
        ' same way as in ActualizacionCamposAmex.
        str_Actualizacion = "EXEC dbo.AMEX_ActualizarFechasHoras_LVQFLT EXEC dbo.AMEX_ActualizarLocalizador_LVQFLT "
        Dim da As New SqlClient.SqlDataAdapter(str_Actualizacion, _str_Conexion)
        Dim dt As New DataTable
        Try
            da.Fill(dt)
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    '''''''''''''''''''''''''''''''''''' SALIDA REPORTE A EXCEL DE DATOS '''''''''''''''''''''''''''''''''''''''''
    Public Sub SalidaReporteExcel()
        ' Builds a one-sheet workbook from dbo.LVQINV, with headers in row 1 and one table row per
        ' sheet row.
        Dim wb As XLWorkbook = New XLWorkbook
        Dim sheet As IXLWorksheet
        sheet = wb.Worksheets.Add("Sample Sheet")
        'Inicializando
        Dim dt1 As DataTable = Nothing
        Dim cont As Integer = 0
        cont = 2
        Dim validador As Boolean = False
        Dim consulta As String = ""

        consulta = "SELECT * FROM dbo.LVQINV"

        Dim da As New SqlClient.SqlDataAdapter(consulta, _str_Conexion)
        Dim dt As New DataTable

        Try
            ' Cargar los datos en el datatable de dt
            da.Fill(dt)
            ' dt1 is set only when the read succeeds. Otherwise the method exits before using it.
            dt1 = dt
        Catch
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error al Generar la data. Contacte al Administrador del Sistema."
            ' If the table cannot be read, the download is skipped and the staged rows stay in the
            ' table.
            Exit Sub
        End Try
        Try
            ' Headers for columns A to BM, in the same order as the 65 insert parameters and the
            ' 65 columns read from the upload.
            sheet.Cell("A1").Value = "Fecha emisión TKT"
            sheet.Cell("B1").Value = "Número de la factura"
            sheet.Cell("C1").Value = "En blanco"
            sheet.Cell("D1").Value = "Número 1"
            sheet.Cell("E1").Value = "Localizador"
            sheet.Cell("F1").Value = "Forma de pago. CC: crédito, CA:Cash"
            sheet.Cell("G1").Value = "1=cash, 2=crédito"
            sheet.Cell("H1").Value = "cero"
            sheet.Cell("I1").Value = "Código del cliente (DK account number)"
            sheet.Cell("J1").Value = "Número del boleto"
            sheet.Cell("K1").Value = "Cero: TKT no tiene conjunción,1= primer TKT de conjunción, S=TKT"
            sheet.Cell("L1").Value = "Nombre del pasajero"
            sheet.Cell("M1").Value = "Tipo de tarjeta"
            sheet.Cell("N1").Value = "Número de tarjeta"
            sheet.Cell("O1").Value = "Reembolsado"
            sheet.Cell("P1").Value = "En Blanco"
            sheet.Cell("Q1").Value = "Cero"
            sheet.Cell("R1").Value = "Código alfa Líneas aéreas"
            sheet.Cell("S1").Value = "D: Dómestico, I=Internacional"
            sheet.Cell("T1").Value = "Total de la tarifa + las tasas"
            sheet.Cell("U1").Value = "Tasas"
            sheet.Cell("V1").Value = "Tarifa"
            sheet.Cell("W1").Value = "Tarifa publicada"
            sheet.Cell("X1").Value = "Tarifa alta"
            sheet.Cell("Y1").Value = "Tarifa baja"
            sheet.Cell("Z1").Value = "Moneda"
            sheet.Cell("AA1").Value = "Ruta"
            sheet.Cell("AB1").Value = "En Blanco"
            sheet.Cell("AC1").Value = "Código IATA"
            sheet.Cell("AD1").Value = "Código numérico Iata del país"
            sheet.Cell("AE1").Value = "Código de razón aereo"
            sheet.Cell("AF1").Value = "Número 1"
            sheet.Cell("AG1").Value = "Letra A"
            sheet.Cell("AH1").Value = "En Blanco"
            sheet.Cell("AI1").Value = "AX"
            sheet.Cell("AJ1").Value = "Cero"
            sheet.Cell("AK1").Value = "Fecha de inicio del viaje"
            sheet.Cell("AL1").Value = "Cero"
            sheet.Cell("AM1").Value = "Comisión del TKT"
            sheet.Cell("AN1").Value = "Si es paper ó electrónico"
            sheet.Cell("AO1").Value = "Fecha de la reserva (Esta bajando cero)"
            sheet.Cell("AP1").Value = "Si tiene Fee una F si no en blanco"
            sheet.Cell("AQ1").Value = "Monto de Fee en dólares sion IVA"
            sheet.Cell("AR1").Value = "Cero: sin descuento Uno: con descuento"

            sheet.Cell("AS1").Value = "Monto del descuento en dólares"
            sheet.Cell("AT1").Value = "Teléfono_G4"
            sheet.Cell("AU1").Value = "Solicitante_G5"
            sheet.Cell("AV1").Value = "Email_G3"
            sheet.Cell("AW1").Value = "Segment_G7"
            sheet.Cell("AX1").Value = "Cod_Pais_G9"
            sheet.Cell("AY1").Value = "Activity_Code_U3"
            sheet.Cell("AZ1").Value = "Autorizador_U6"
            sheet.Cell("BA1").Value = "Gin_Number_U2"
            sheet.Cell("BB1").Value = "Cent_Costo_U8"
            sheet.Cell("BC1").Value = "Prop_Viaje_U4"
            sheet.Cell("BD1").Value = "Motivo_Rechazo RC"
            sheet.Cell("BE1").Value = "NOMBRE DEL CLIENTE"
            sheet.Cell("BF1").Value = "Fecha Factura"
            sheet.Cell("BG1").Value = "Código IATA"
            sheet.Cell("BH1").Value = "No Factura"
            sheet.Cell("BI1").Value = "Nombre Pax"
            sheet.Cell("BJ1").Value = "Tiene UDID"
            sheet.Cell("BK1").Value = "Cuantos UDID Tiene"
            sheet.Cell("BL1").Value = "Centro de Costo"
            sheet.Cell("BM1").Value = "Localizador"

            ' An empty table still produces a download holding only the header row.
            For Each row As DataRow In dt1.Rows
                ' cont starts at 2, so table row k lands on sheet row k + 1. Columns are read by
                ' name, so a column missing from the table raises an ArgumentException and the
                ' dialog below is shown.
                sheet.Cell("A" & cont).Value = row("1_FechaEmisionTKT")
                sheet.Cell("B" & cont).Value = row("2_NroFactura")
                sheet.Cell("C" & cont).Value = row("3_CampoBlanco1")
                sheet.Cell("D" & cont).Value = row("4_CampoValor1")
                sheet.Cell("E" & cont).Value = row("5_Localizador")
                sheet.Cell("F" & cont).Value = row("6_FormaPago")
                sheet.Cell("G" & cont).Value = row("7_TipoPago")
                sheet.Cell("H" & cont).Value = row("8_CampoCero1")
                sheet.Cell("I" & cont).Value = row("9_CodClienteDK")
                sheet.Cell("J" & cont).Value = row("10_NroTKT")
                sheet.Cell("K" & cont).Value = row("11_TipoConjuncion")
                sheet.Cell("L" & cont).Value = row("12_NombrePasajero")
                sheet.Cell("M" & cont).Value = row("13_TipoTarjeta")
                sheet.Cell("N" & cont).Value = row("14_NroTarjeta")
                sheet.Cell("O" & cont).Value = row("15_Reembolsado")
                sheet.Cell("P" & cont).Value = row("16_CampoBlanco2")
                sheet.Cell("Q" & cont).Value = row("17_CampoCero2")
                sheet.Cell("R" & cont).Value = row("18_CodAerolinea")
                sheet.Cell("S" & cont).Value = row("19_TipoViaje")
                sheet.Cell("T" & cont).Value = row("20_MontoTotalTKT")
                sheet.Cell("U" & cont).Value = row("21_Tasas")
                sheet.Cell("V" & cont).Value = row("22_Tarifa")
                sheet.Cell("W" & cont).Value = row("23_TarifaPublicada")
                sheet.Cell("X" & cont).Value = row("24_TarifaAlta")
                sheet.Cell("Y" & cont).Value = row("25_TarifaBaja")
                sheet.Cell("Z" & cont).Value = row("26_Moneda")
                sheet.Cell("AA" & cont).Value = row("27_Ruta")
                sheet.Cell("AB" & cont).Value = row("28_CampoBlanco3")
                sheet.Cell("AC" & cont).Value = row("29_IATA")
                sheet.Cell("AD" & cont).Value = row("30_IataPais")
                sheet.Cell("AE" & cont).Value = row("31_CodRazonAerea")
                sheet.Cell("AF" & cont).Value = row("32_CampoValor1_2")
                sheet.Cell("AG" & cont).Value = row("33_CampoA")
                sheet.Cell("AH" & cont).Value = row("34_CampoBlanco4")
                sheet.Cell("AI" & cont).Value = row("35_CampoAX")
                sheet.Cell("AJ" & cont).Value = row("36_CampoCero3")
                sheet.Cell("AK" & cont).Value = row("37_FechaInicioViaje")
                sheet.Cell("AL" & cont).Value = row("38_CampoCero4")
                sheet.Cell("AM" & cont).Value = row("39_ComisionTKT")
                sheet.Cell("AN" & cont).Value = row("40_TipoTKT")
                sheet.Cell("AO" & cont).Value = row("41_FechaReserva")
                sheet.Cell("AP" & cont).Value = row("42_IndicadorFee")
                sheet.Cell("AQ" & cont).Value = row("43_FeeDolares")
                sheet.Cell("AR" & cont).Value = row("44_IndicadorDescuento")
                sheet.Cell("AS" & cont).Value = row("45_DescuentoDolares")
                sheet.Cell("AT" & cont).Value = row("46_Telefono_G4")
                sheet.Cell("AU" & cont).Value = row("47_Solicitante_G5")
                sheet.Cell("AV" & cont).Value = row("48_Email_G3")
                sheet.Cell("AW" & cont).Value = row("49_Segment_G7")
                sheet.Cell("AX" & cont).Value = row("50_Cod_Pais_G9")
                sheet.Cell("AY" & cont).Value = row("51_Activity_Code_U3")
                sheet.Cell("AZ" & cont).Value = row("52_Autorizador_U6")
                sheet.Cell("BA" & cont).Value = row("53_Gin_Number_U2")
                sheet.Cell("BB" & cont).Value = row("54_Cent_Costo_U8")
                sheet.Cell("BC" & cont).Value = row("55_Prop_Viaje_U4")
                sheet.Cell("BD" & cont).Value = row("56_Motivo_REchazoRC")
                sheet.Cell("BE" & cont).Value = row("57_Cliente")
                sheet.Cell("BF" & cont).Value = row("58_FechaFactura")
                sheet.Cell("BG" & cont).Value = row("59_CodIATA")
                sheet.Cell("BH" & cont).Value = row("60_NroFactura2")
                sheet.Cell("BI" & cont).Value = row("61_NombrePasajero2")
                sheet.Cell("BJ" & cont).Value = row("62_TieneUDID")
                sheet.Cell("BK" & cont).Value = row("63_ContadorUDID")
                sheet.Cell("BL" & cont).Value = row("64_CentroCosto")
                sheet.Cell("BM" & cont).Value = row("65_Localizador1")
                ' Advances to the next sheet row. The last row written is the table's row count
                ' plus 1.
                cont = cont + 1
            Next

            ' Clears anything already buffered, so the response carries only the workbook bytes.
            Response.Clear()
            Response.ContentType =
                    "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"

            ' The attachment header makes the browser download the file under the fixed name
            ' Reporte_Invoice.xlsx.
            Response.AddHeader(
                    "content-disposition",
                    "attachment;filename=""" & "Reporte_Invoice.xlsx""")

            ' The workbook is saved to memory first and then copied to the output stream.
            Using MyMemoryStream As New MemoryStream()
                wb.SaveAs(MyMemoryStream)

                MyMemoryStream.WriteTo(Response.OutputStream)
            End Using
            ' The staging table is emptied after the bytes are written and before the response
            ' ends. Between uploads it therefore holds no invoice rows.
            BorrarDatosInvoice()
            ' Response.End stops the page by raising a ThreadAbortException, so no later code in
            ' the call chain takes effect.
            Response.End()
        Catch ex As Exception
            ' Failures while filling or saving the sheet show this message. The staging rows are
            ' not deleted in that case.
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error en la lectura de la BD. Contacte al Administrador del Sistema."
        End Try
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub SalidaReporteExcel_Flyers()
        ' The flyers export has the same structure as SalidaReporteExcel, over dbo.LVQFLT, with 22
        ' columns and the file name Reporte_Flyers.xlsx.
        Dim wb As XLWorkbook = New XLWorkbook
        Dim sheet As IXLWorksheet
        sheet = wb.Worksheets.Add("Sample Sheet")
        'Inicializando
        Dim dt1 As DataTable = Nothing
        Dim cont As Integer = 0
        cont = 2
        Dim validador As Boolean = False
        Dim consulta As String = ""

        consulta = "SELECT * FROM dbo.LVQFLT"

        Dim da As New SqlClient.SqlDataAdapter(consulta, _str_Conexion)
        Dim dt As New DataTable

        Try
            ' Cargar los datos en el datatable de dt
            da.Fill(dt)
            dt1 = dt
        Catch
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error al Generar la data. Contacte al Administrador del Sistema."
            ' A failed read returns to Leer_DetallesRptFlyrs, which then empties the flyers table
            ' itself.
            Exit Sub
        End Try
        Try
            sheet.Cell("A1").Value = "FechaEmision"
            sheet.Cell("B1").Value = "Factura"
            sheet.Cell("C1").Value = "CampoBlanco1"
            sheet.Cell("D1").Value = "Cero"
            sheet.Cell("E1").Value = "NroSegmento"
            sheet.Cell("F1").Value = "Origen"
            sheet.Cell("G1").Value = "Destino"
            sheet.Cell("H1").Value = "Aerolinea"
            sheet.Cell("I1").Value = "Boleto"
            sheet.Cell("J1").Value = "NumeroVuelo"
            sheet.Cell("K1").Value = "CampoBlanco2"
            sheet.Cell("L1").Value = "Clase"
            sheet.Cell("M1").Value = "FechaSalida"
            sheet.Cell("N1").Value = "HoraSalida"
            sheet.Cell("O1").Value = "FechaLlegada"
            sheet.Cell("P1").Value = "formula"
            sheet.Cell("Q1").Value = "HoraLlegada"
            sheet.Cell("R1").Value = "IATA"
            sheet.Cell("S1").Value = "TipoViaje"
            sheet.Cell("T1").Value = "CampoBlanco3"
            sheet.Cell("U1").Value = "Localizador"
            sheet.Cell("V1").Value = "NombrePasajero"
            ' Data starts at sheet row 2, below the headers. Columns are read by name from the
            ' table.
            For Each row As DataRow In dt1.Rows
                sheet.Cell("A" & cont).Value = row("FechaEmision")
                sheet.Cell("B" & cont).Value = row("Factura")
                sheet.Cell("C" & cont).Value = row("CampoBlanco1")
                sheet.Cell("D" & cont).Value = row("Cero")
                sheet.Cell("E" & cont).Value = row("NroSegmento")
                sheet.Cell("F" & cont).Value = row("Origen")
                sheet.Cell("G" & cont).Value = row("Destino")
                sheet.Cell("H" & cont).Value = row("Aerolinea")
                sheet.Cell("I" & cont).Value = row("Boleto")
                sheet.Cell("J" & cont).Value = row("NumeroVuelo")
                sheet.Cell("K" & cont).Value = row("CampoBlanco2")
                sheet.Cell("L" & cont).Value = row("Clase")
                sheet.Cell("M" & cont).Value = row("FechaSalida")
                sheet.Cell("N" & cont).Value = row("HoraSalida")
                sheet.Cell("O" & cont).Value = row("FechaLlegada")
                sheet.Cell("P" & cont).Value = row("formula")
                sheet.Cell("Q" & cont).Value = row("HoraLlegada")
                sheet.Cell("R" & cont).Value = row("IATA")
                sheet.Cell("S" & cont).Value = row("TipoViaje")
                sheet.Cell("T" & cont).Value = row("CampoBlanco3")
                sheet.Cell("U" & cont).Value = row("Localizador")
                sheet.Cell("V" & cont).Value = row("NombrePasajero")
                cont = cont + 1
            Next

            Response.Clear()
            Response.ContentType =
                    "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"

            Response.AddHeader(
                    "content-disposition",
                    "attachment;filename=""" & "Reporte_Flyers.xlsx""")

            Using MyMemoryStream As New MemoryStream()
                wb.SaveAs(MyMemoryStream)

                MyMemoryStream.WriteTo(Response.OutputStream)
            End Using
            ' The flyers staging table is emptied before the response ends, just as the invoice
            ' export does.
            BorrarDatosFlyrs()
            Response.End()
        Catch ex As Exception
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error en la lectura de la BD. Contacte al Administrador del Sistema."
        End Try
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Borrar la base de datos
    Public Sub BorrarDatosFlyrs()
        Dim consulta As String = ""
        ' Removes every row of the flyers staging table. Fill is used only to execute the DELETE.
        ' On failure only the dialog is shown, and the caller goes on to read the file anyway.
        consulta = "DELETE FROM dbo.LVQFLT"

        Dim da As New SqlClient.SqlDataAdapter(consulta, _str_Conexion)
        Dim dt As New DataTable

        Try
            da.Fill(dt)

        Catch ex As Exception
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error al borrar la data Reporte Flyers. Contacte al Administrador del Sistema."
        End Try
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub BorrarDatosInvoice()

        Dim consulta As String = ""
        ' Same pattern for the invoice staging table. It is called before reading and again after
        ' a successful export.
        consulta = "DELETE FROM dbo.LVQINV"

        Dim da As New SqlClient.SqlDataAdapter(consulta, _str_Conexion)
        Dim dt As New DataTable

        Try
            da.Fill(dt)

        Catch ex As Exception
            pnl_dialogoID.Visible = True
            lbl_contentmodalID.Text = "Error al borrar la data Reporte Invoice. Contacte al Administrador del Sistema."
        End Try
    End Sub
    Private Sub btndialogo_okID_Click(sender As Object, e As EventArgs) Handles btndialogo_okID.Click
        ' Hides the dialog and reloads the page with a GET, which rebinds the report list.
        pnl_dialogoID.Visible = False
        Response.Redirect("rpt_invoice.aspx")
    End Sub
    '''''''''''''''''''''''''''''''''''' Mover el Archivo cargado a otra ''''''''''''''''''''''''''''

    Public Function FileBackup(ByVal sArchivoOrigen As String, ByVal sRutaDestino As String) As Boolean

        ' Solo si existe la carpeta de respaldo
        If System.IO.Directory.Exists(str_rutFileBackup) = True Then

            'Copiamos el archivo
            Try
                ' Copies with overwrite. The folder check above is on str_rutFileBackup, whatever
                ' folder sRutaDestino names. Failures are written through LogFile and reported as
                ' False.
                My.Computer.FileSystem.CopyFile(sArchivoOrigen, sRutaDestino, True)
            Catch exc As Exception
                LogFile("Error al Generar el Backupt. - " & exc.ToString)
                Return False
            End Try

            Return True
        Else
            ' A missing backup folder is logged and reported as False. Nothing is copied.
            LogFile("No existe la Carpeta Backupt")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Moves sArchivoOrigen to sRutaDestino, replacing an existing file, but only when the folder
    ''' sRutaDir exists. Both callers pass the upload folder, which is where the source file lies.
    ''' Returns False and writes a log line when that folder is missing or the move fails.
    ''' </summary>
    Public Function FileMove(ByVal sArchivoOrigen As String, ByVal sRutaDestino As String, ByVal sRutaDir As String) As Boolean

        ' Solo si existe la carpeta indicada
        If System.IO.Directory.Exists(sRutaDir) = True Then

            'Movemos el archivo
            Try
                ' The True argument overwrites a file of the same name already in the destination
                ' folder.
                My.Computer.FileSystem.MoveFile(sArchivoOrigen, sRutaDestino, True)
            Catch exc As Exception
                LogFile("FileMove - Error al Mover el Archivo. - " & exc.ToString)
                Return False
            End Try

            Return True
        Else
            LogFile("FileMove - No existe la Carpeta")
            Return False

        End If

    End Function

    ''' <summary>
    ''' Sets this page object's field for the upload control to Nothing. The effect lasts only for
    ''' the current request, because the next request builds the page again from the markup.
    ''' </summary>
    Private Sub btn_rptcancelarID_Click(sender As Object, e As EventArgs) Handles btn_rptcancelarID.Click
        FileUp_RptInvcId = Nothing
    End Sub
End Class
