Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A browser for the tests: keeps the session cookie, and posts a page back with its form fields
''' (__VIEWSTATE, __EVENTVALIDATION, inputs, selected options) as ASP.NET expects them.
''' </summary>
Public Class Navegador

    ''' <summary>
    ''' The base address that relative page names passed to Abrir resolve against.
    ''' </summary>
    Public Const Sitio As String = "http://127.0.0.1:8080/"

    ''' <summary>
    ''' The handler's CookieContainer keeps the session cookie between requests. Two Navegador
    ''' instances are therefore two separate sessions, which the role tests rely on.
    ''' </summary>
    Private ReadOnly cliente As HttpClient
    Public Property Html As String = ""
    Public Property Url As Uri
    Public Property Respuesta As HttpResponseMessage

    Public Sub New()
        cliente = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(Sitio), .Timeout = TimeSpan.FromMinutes(3)}
        ' As a browser that runs the pages' scripts, so that the validators render their client-side check.
        cliente.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0 (X11; Linux x86_64) Chrome/120.0")
    End Sub

    ''' <summary>
    ''' GETs a page and records it through Leer. A later Enviar scrapes its form fields from what
    ''' this stores.
    ''' </summary>
    Public Function Abrir(pagina As String) As String
        Return Leer(cliente.GetAsync(pagina).Result)
    End Function

    ''' <summary>Posts the page back: through a button's name, or a control's __EVENTTARGET.</summary>
    Public Function Enviar(control As String, Optional campos As Dictionary(Of String, String) = Nothing, Optional boton As Boolean = False, Optional pagina As String = Nothing) As String
        ' Posts to the last page read, or to pagina resolved against it. The fields come from the
        ' current Html, so Abrir or a previous Enviar must have run first. .Result blocks until
        ' the response arrives.
        Return Leer(cliente.PostAsync(If(pagina Is Nothing, Url, New Uri(Url, pagina)), New FormUrlEncodedContent(Campos_(control, campos, boton))).Result)
    End Function

    ''' <summary>Posts the page back with a file in the FileUpload named campoArchivo.</summary>
    Public Function EnviarArchivo(boton As String, campoArchivo As String, nombre As String, datos As Byte(), Optional campos As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        ' Multipart form: every scraped field becomes a string part, and the button's name and
        ' value go along as if it were clicked.
        Dim contenido As New MultipartFormDataContent
        For Each c In Campos_(boton, campos, True)
            contenido.Add(New StringContent(c.Value), c.Key)
        Next
        ' A Nothing byte array is sent as an empty file part.
        Dim archivo As New ByteArrayContent(If(datos, {}))
        archivo.Headers.Add("Content-Disposition", "form-data; name=""" & campoArchivo & """; filename=""" & nombre & """")
        contenido.Add(archivo)
        Respuesta = cliente.PostAsync(Url, contenido).Result
        ' Only an HTML response replaces Html and Url. A file download leaves the previous page in
        ' place for the next post.
        If Respuesta.Content.Headers.ContentType?.MediaType = "text/html" Then Leer(Respuesta)
        Return Respuesta
    End Function

    Public Function Descargar(control As String, Optional campos As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        ' Posts as an event target and never calls Leer. The download does not replace Html or
        ' Url, so later posts still come from the page that was shown.
        Respuesta = cliente.PostAsync(Url, New FormUrlEncodedContent(Campos_(control, campos, False))).Result
        Return Respuesta
    End Function

    Private Function Leer(r As HttpResponseMessage) As String
        Respuesta = r
        ' The request of the response, which after a followed redirect is the page landed on.
        ' Tests check the sign-in and sign-out redirects through it.
        Url = r.RequestMessage.RequestUri
        Html = r.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>
    ''' Rebuilds the form the way a browser submits it, in this order: inputs, selects, textareas,
    ''' then the button or event target, then campos. Each step overwrites keys from the one before,
    ''' so caller values always win.
    ''' </summary>
    Private Function Campos_(control As String, campos As Dictionary(Of String, String), boton As Boolean) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim tipo = Atributo(m.Value, "type"), nombre = Atributo(m.Value, "name")
            ' Browsers send only the clicked button, and never a file from a plain post. Inputs
            ' with no name are never sent.
            If nombre Is Nothing OrElse tipo = "submit" OrElse tipo = "image" OrElse tipo = "file" Then Continue For
            ' Only checked radios and checkboxes are sent. A radio group therefore posts the value
            ' of its checked member, for example "week" for rdbtn_conc_fecha.
            If (tipo = "radio" OrElse tipo = "checkbox") AndAlso Not m.Value.Contains("checked=""checked""") Then Continue For
            ' A missing value posts as "". Attribute values such as __VIEWSTATE come HTML-encoded
            ' in the markup, so they are decoded before being re-encoded by the form content.
            d(nombre) = WebUtility.HtmlDecode(If(Atributo(m.Value, "value"), ""))
        Next
        For Each m As Match In Regex.Matches(Html, "<select\b[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim opciones = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>")
            Dim elegida = opciones.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected=""selected"""))
            ' As in a browser, a single select with nothing selected submits its first option. A
            ' select with no options submits nothing.
            If elegida Is Nothing AndAlso opciones.Count > 0 Then elegida = opciones(0)
            If elegida IsNot Nothing Then d(m.Groups(1).Value) = WebUtility.HtmlDecode(Atributo(elegida.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea\b[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            d(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        If boton Then
            ' A button posts its own name=value pair, with the value read from the page. If the
            ' button is not found, Match.Value is "", Atributo returns Nothing, and "" is sent.
            d(control) = WebUtility.HtmlDecode(If(Atributo(Regex.Match(Html, "<input\b[^>]*name=""" & Regex.Escape(control) & """[^>]*>").Value, "value"), ""))
        Else
            ' LinkButtons and auto-postback controls post through __EVENTTARGET, with an empty
            ' argument.
            d("__EVENTTARGET") = control
            d("__EVENTARGUMENT") = ""
        End If
        If campos IsNot Nothing Then
            For Each c In campos
                d(c.Key) = c.Value
            Next
        End If
        Return d
    End Function

    Private Shared Function Atributo(etiqueta As String, nombre As String) As String
        ' Only double-quoted attributes match. The function returns Nothing when the attribute is
        ' absent, and callers coalesce that to "".
        Dim m = Regex.Match(etiqueta, "\b" & nombre & "=""([^""]*)""")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    ''' <summary>Signs in through login.aspx.</summary>
    Public Function Ingresar(cedula As String, clave As String) As String
        ' The login page is opened first so that Enviar has its hidden fields to post back.
        Abrir("login.aspx")
        Return Enviar("btn_ingresar", New Dictionary(Of String, String) From {{"txt_cedula", cedula}, {"txt_clave", clave}}, True)
    End Function

    ''' <summary>Text of the element with this id, tags removed.</summary>
    Public Function Texto(id As String) As String
        ' The \1 backreference closes on the same tag name as the opening one. Nothing is returned
        ' when no element has the id, which tests use with Assert.Null to check a label is not
        ' rendered.
        Dim m = Regex.Match(Html, "<(\w+)[^>]*\bid=""" & Regex.Escape(id) & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return If(m.Success, WebUtility.HtmlDecode(Regex.Replace(m.Groups(2).Value, "<[^>]+>", "")).Trim(), Nothing)
    End Function

    Public Function Opciones(nombre As String) As List(Of String)
        Dim m = Regex.Match(Html, "<select\b[^>]*name=""" & Regex.Escape(nombre) & """[^>]*>(.*?)</select>", RegexOptions.Singleline)
        ' When the select is absent, Groups(1).Value is "" and the list comes back empty.
        Return Regex.Matches(m.Groups(1).Value, "<option\b[^>]*>([^<]*)</option>").Cast(Of Match).Select(Function(o) WebUtility.HtmlDecode(o.Groups(1).Value)).ToList()
    End Function

End Class

''' <summary>Reads the site's MariaDB database directly, to see what a job stored.</summary>
Public Module BaseDatos

    Public Function Consultar(sql As String) As String
        ' Climbs five directories up from the test binaries to reach the folder holding
        ' run/mysql.sock.
        Dim raiz = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", ".."))
        ' Connects through the socket as root to the Conciliacion database, with the SQL fed
        ' through standard input. -N drops the column-name header, so a count comes back as a bare
        ' number, and a row comes back as tab-separated values after Ejecutar trims it.
        Return Ejecutar("mariadb", "--socket=" & Path.Combine(raiz, "run", "mysql.sock") & " -uroot -N Conciliacion", sql)
    End Function

End Module
