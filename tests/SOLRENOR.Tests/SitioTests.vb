Imports System.IO
Imports ClosedXML.Excel
Imports Xunit

''' <summary>The pages with no data of their own, and BSP's workbook.</summary>
Public Class SitioTests

    <Fact>
    Public Sub BSP_escribe_HelloWorld2_en_el_escritorio_y_muestra_OK()
        ' The file is deleted first, so the workbook read below must have been written by this
        ' run. File.Delete does not throw when the file is missing.
        Dim archivo = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Desktop", "HelloWorld2.xlsx")
        File.Delete(archivo)
        Dim b As New Navegador
        ' No sign-in is done, because BSP.aspx is opened as an anonymous visitor.
        b.Abrir("BSP.aspx")
        b.Enviar("Button1", boton:=True)
        Assert.Equal("OK", b.Texto("Label1"))
        Using libro As New XLWorkbook(archivo)
            Assert.Equal(1, libro.Worksheets.Count)
            Assert.Equal("Hello World", libro.Worksheet(1).Cell("A1").GetString())
        End Using
    End Sub

    <Fact>
    Public Sub Las_paginas_sin_datos_propios_abren()
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        ' Every page must answer 200 and carry the site's title prefix.
        For Each pagina In {"inicio.aspx", "Config.aspx", "Configuraci_n.aspx", "openfiles.aspx"}
            b.Abrir(pagina)
            Assert.Equal(Net.HttpStatusCode.OK, b.Respuesta.StatusCode)
            Assert.Contains("<title>SOLRENOR - ", b.Html)
        Next
        ' The signed-in layout shows the sign-out link.
        Assert.Contains("Cerrar Sesión", b.Abrir("Config.aspx"))
    End Sub

End Class
