' Builds a minimal Excel .xlsx file when Button1 is clicked and reports the outcome in Label1. The
' click handler asks CreateExcelXML for three XML documents (workbook, worksheet, shared strings).
' It then opens a new package file on the desktop through CreateExcelWorkbookPackage and hands
' each document to AddExcelPart, which writes it as a package part and links it with a
' relationship. Both helpers choose their case by the same string keys, and the workbook part must
' be added first because the other two cases look it up to attach their relationships. The result
' is one sheet whose cell A1 shows the shared string Hello World.
Imports System.Xml
Imports System.IO
Imports System.IO.Packaging

Public Class test
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        code()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
#Disable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código
        If True Then
#Enable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código
            'usign Open xml

            Dim fileName As String = Nothing
            Try

                'create workbook document
                Dim xDocWorkbook As XmlDocument = Nothing
                xDocWorkbook = CreateExcelXML("workbook")

                'create worksheet document
                Dim xDocWorksheet As XmlDocument = Nothing
                xDocWorksheet = CreateExcelXML("worksheet")

                'create sharedStrings document
                Dim xDocSharedStrings As XmlDocument = Nothing
                xDocSharedStrings = CreateExcelXML("sharedstrings")

                'create package
                Dim fPackage As System.IO.Packaging.Package = Nothing
                fPackage = CreateExcelWorkbookPackage("HelloWorld2.xlsx", fileName)
#Disable Warning IDE0075 ' Simplificar expresión condicional
                If Not fPackage Is Nothing Then
#Enable Warning IDE0075 ' Simplificar expresión condicional
                    ' Order matters: the worksheet and sharedstrings cases call GetPart on
                    ' xl/workbook.xml, which throws if the workbook part has not been created yet.
                    AddExcelPart(fPackage, "workbook", xDocWorkbook)
                    AddExcelPart(fPackage, "worksheet", xDocWorksheet)
                    AddExcelPart(fPackage, "sharedstrings", xDocSharedStrings)
                End If
#Disable Warning IDE0075 ' Simplificar expresión condicional
                If Not fPackage Is Nothing Then
#Enable Warning IDE0075 ' Simplificar expresión condicional
                    ' Closing the package writes out the parts, relationships and content types
                    ' and releases the file.
                    fPackage.Flush()
                    fPackage.Close()
                End If

            Catch ex As Exception
                ' The full exception text and the target path go straight into the label, and Exit
                ' Sub keeps the OK below from overwriting them.
                Label1.Text = "Error - " & ex.ToString & " - " & fileName
                Exit Sub
            End Try
            Label1.Text = "OK"
        End If
    End Sub

    'Create an Excel XmlDocument
    Private Function CreateExcelXML(ByVal partType As String) As XmlDocument

        ' The keys must be the same literals that AddExcelPart matches; any other value falls to
        ' Case Else and returns Nothing.
        Select Case partType
            Case "workbook"

                Dim xWorkbook As XmlDocument = New XmlDocument()

                'create XmlDeclaration
                Dim xmlDeclaration As XmlDeclaration
                ' On a new document DocumentElement is Nothing, so InsertBefore appends the
                ' declaration as the first node and the root element appended afterwards follows
                ' it; the other two cases rely on the same behaviour.
                Dim xmlRoot As XmlElement = xWorkbook.DocumentElement
                xmlDeclaration = xWorkbook.CreateXmlDeclaration("1.0", "UTF-8", "yes")
                xWorkbook.InsertBefore(xmlDeclaration, xmlRoot)

                'create workbook element
                Dim xWorkbookElement As XmlElement
                xWorkbookElement = xWorkbook.CreateElement("workbook")
                xWorkbookElement.SetAttribute("xmlns", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                xWorkbookElement.SetAttribute("xmlns:r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships")
                xWorkbook.AppendChild(xWorkbookElement)

                'create sheets element
                Dim xSheetsElement As XmlElement
                xSheetsElement = xWorkbook.CreateElement("sheets")
                xWorkbookElement.AppendChild(xSheetsElement)

                'create sheet element
                Dim xSheetElement As XmlElement
                xSheetElement = xWorkbook.CreateElement("sheet")
                xSheetElement.SetAttribute("name", "Sheet1")
                xSheetElement.SetAttribute("sheetId", "1")
                ' Created in the relationships namespace, so it is written with the r prefix
                ' declared on the root; its value rId1 must equal the id AddExcelPart gives the
                ' workbook-to-worksheet relationship, because that is how this sheet entry is
                ' resolved to its part.
                xSheetElement.SetAttribute("id", "http://schemas.openxmlformats.org/officeDocument/2006/relationships", "rId1")
                xSheetsElement.AppendChild(xSheetElement)

                Return xWorkbook

            Case "worksheet"

                Dim xWorksheet As XmlDocument = New XmlDocument()

                'create XmlDeclaration
                Dim xmlDeclaration As XmlDeclaration
                Dim xmlRoot As XmlElement = xWorksheet.DocumentElement
                xmlDeclaration = xWorksheet.CreateXmlDeclaration("1.0", "UTF-8", "yes")
                xWorksheet.InsertBefore(xmlDeclaration, xmlRoot)

                'create workbook element
                Dim xWorksheetElement As XmlElement
                xWorksheetElement = xWorksheet.CreateElement("worksheet")
                xWorksheetElement.SetAttribute("xmlns", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                xWorksheetElement.SetAttribute("xmlns:r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships")
                xWorksheet.AppendChild(xWorksheetElement)

                'create sheetData element
                Dim xSheetDataElement As XmlElement
                xSheetDataElement = xWorksheet.CreateElement("sheetData")
                xWorksheetElement.AppendChild(xSheetDataElement)

                'create row element
                Dim xRowElement As XmlElement
                xRowElement = xWorksheet.CreateElement("row")
                xRowElement.SetAttribute("r", "1")
                ' The spans value 1:1 says this row uses only column 1, which is column A.
                xRowElement.SetAttribute("spans", "1:1")
                xSheetDataElement.AppendChild(xRowElement)

                'create cell element
                Dim xCellElement As XmlElement
                xCellElement = xWorksheet.CreateElement("c")
                xCellElement.SetAttribute("r", "A1")
                ' With t set to s the cell value is an index into the shared strings table, so the
                ' v of 0 below selects the first si entry, Hello World.
                xCellElement.SetAttribute("t", "s")
                xRowElement.AppendChild(xCellElement)

                'create v element
                Dim xVElement As XmlElement
                xVElement = xWorksheet.CreateElement("v")
                xVElement.InnerText = "0"
                xCellElement.AppendChild(xVElement)


                Return xWorksheet

            Case "sharedstrings"

                Dim xSharedStrings As XmlDocument = New XmlDocument
                'create XmlDeclaration
                Dim xmlDeclaration As XmlDeclaration
                Dim xmlRoot As XmlElement = xSharedStrings.DocumentElement
                xmlDeclaration = xSharedStrings.CreateXmlDeclaration("1.0", "UTF-8", "yes")
                xSharedStrings.InsertBefore(xmlDeclaration, xmlRoot)

                'create sst element
                Dim xSstElement As XmlElement
                xSstElement = xSharedStrings.CreateElement("sst")
                xSstElement.SetAttribute("xmlns", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                ' Both counts are 1 because one cell refers to one distinct string; they have to
                ' change together with the si entries and the cells that use them.
                xSstElement.SetAttribute("count", "1")
                xSstElement.SetAttribute("uniqueCount", "1")
                xSharedStrings.AppendChild(xSstElement)

                'create si element
                Dim xSiElement As XmlElement
                xSiElement = xSharedStrings.CreateElement("si")
                xSstElement.AppendChild(xSiElement)

                'create t element
                Dim xTElement As XmlElement
                xTElement = xSharedStrings.CreateElement("t")
                xTElement.InnerText = "Hello World"
                xSiElement.AppendChild(xTElement)

                Return xSharedStrings

            Case Else
                ' The caller passes the result straight to AddExcelPart, where Save on Nothing
                ' would throw.
                Return Nothing
        End Select

    End Function

    'Create a Excel package
    Private Function CreateExcelWorkbookPackage(ByVal fileName As String, ByRef strdir As String) As System.IO.Packaging.Package
        'User can Specify directory to save
        'Sample get Desktop

        Dim fPath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        ' The folder and file name are joined with a backslash, and the desktop is resolved for
        ' the account the process runs under; the full path also goes back to the caller through
        ' strdir.
        strdir = fPath & "\" & fileName
        ' FileMode.Create replaces any existing file of the same name, and ReadWrite access is
        ' needed for the package to be written.
        Dim fPackage As System.IO.Packaging.Package = System.IO.Packaging.Package.Open(strdir, FileMode.Create, FileAccess.ReadWrite)
        Return fPackage
    End Function

    'Add additional xml parts
    Private Sub AddExcelPart(ByVal fPackage As System.IO.Packaging.Package, ByVal part As String, ByVal xDoc As XmlDocument)

        ' Each case writes its document to a new part and adds one relationship. CreatePart throws
        ' if the part URI already exists, so each key can be added only once per package, and an
        ' unknown key does nothing.
        Select Case part
            Case "workbook"

                Dim contentType As String = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml"
                Dim relationshipType As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"
                Dim partUri As Uri = PackUriHelper.CreatePartUri(New Uri("xl/workbook.xml", UriKind.Relative))
                Dim ppWorkbook As System.IO.Packaging.PackagePart = fPackage.CreatePart(partUri, contentType)
                Dim stream As Stream = ppWorkbook.GetStream(FileMode.Create, FileAccess.Write)
                xDoc.Save(stream)

                ' This package-level relationship marks the workbook as the main document; its
                ' rId1 is scoped to the package's own relationships, separate from the workbook
                ' part's rId1 below.
                fPackage.CreateRelationship(partUri, TargetMode.Internal, relationshipType, "rId1")
            Case "worksheet"


                Dim contentType As String = "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml"
                Dim relationshipType As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"

                Dim partSheetUri As Uri = PackUriHelper.CreatePartUri(New Uri("xl/worksheets/sheet1.xml", UriKind.Relative))
                Dim ppSheet As System.IO.Packaging.PackagePart = fPackage.CreatePart(partSheetUri, contentType)

                Dim stream As Stream = ppSheet.GetStream(FileMode.Create, FileAccess.Write)
                xDoc.Save(stream)

                Dim partUri As Uri = PackUriHelper.CreatePartUri(New Uri("xl/workbook.xml", UriKind.Relative))
                Dim ppWorkbook As System.IO.Packaging.PackagePart = fPackage.GetPart(partUri)

                ' This rId1 on the workbook part matches the id that CreateExcelXML writes into
                ' the sheet element.
                ppWorkbook.CreateRelationship(partSheetUri, TargetMode.Internal, relationshipType, "rId1")
            Case "sharedstrings"
                Dim contentType As String = "application/vnd.openxmlformats-officedocument.spreadsheetml.sharedStrings+xml"
                Dim relationshipType As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/sharedStrings"

                Dim partSharedStrings As Uri = PackUriHelper.CreatePartUri(New Uri("xl/sharedStrings.xml", UriKind.Relative))
                Dim ppShared As System.IO.Packaging.PackagePart = fPackage.CreatePart(partSharedStrings, contentType)

                Dim streamShared As Stream = ppShared.GetStream(FileMode.Create, FileAccess.Write)
                xDoc.Save(streamShared)

                Dim partUri As Uri = PackUriHelper.CreatePartUri(New Uri("xl/workbook.xml", UriKind.Relative))
                Dim ppWorkbook As System.IO.Packaging.PackagePart = fPackage.GetPart(partUri)

                ' rId2 keeps this relationship distinct from the worksheet's rId1 on the same
                ' source part, since one part cannot hold two relationships with the same id.
                ppWorkbook.CreateRelationship(partSharedStrings, TargetMode.Internal, relationshipType, "rId2")
        End Select

    End Sub

    ''' <summary>
    ''' Page_Load calls this on every load, postbacks included, and since the body is empty loading
    ''' the page builds nothing.
    ''' </summary>
    Sub code()

    End Sub

End Class
