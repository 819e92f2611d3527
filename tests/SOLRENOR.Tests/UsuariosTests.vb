Imports Xunit

''' <summary>Sign-in, the menu by permission, sign-out, Configuración and the users pages.</summary>
Public Class UsuariosTests

    ''' <summary>
    ''' The order matters: Visibles keeps this order, and Assert.Equal compares arrays item by item.
    ''' </summary>
    Private Shared ReadOnly Menu As String() = {"Mnu_ConclcnId", "Mnu_RptId", "Mnu_AmexId", "Mnu_EstdtcaId", "Mnu_MetasId", "Mnu_ConfgId", "Mnu_AyudaId"}

    Private Shared Function Visibles(b As Navegador) As String()
        ' A menu entry counts as visible when its id, prefixed by the menu user control's id, is
        ' in the page.
        Return Menu.Where(Function(m) b.Html.Contains("id=""ctrMnuCmnId_" & m & """")).ToArray()
    End Function

    <Fact>
    Public Sub Ingreso_con_cedula_y_clave_abre_inicio()
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        ' A successful sign-in redirects to inicio, and the session cookie then opens Reportes.
        Assert.EndsWith("/inicio.aspx", b.Url.AbsolutePath)
        b.Abrir("Reportes.aspx")
        Assert.EndsWith("/Reportes.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub Ingreso_con_clave_errada_queda_en_login_con_mensaje()
        Dim b As New Navegador
        b.Ingresar("12345678", "otra")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
        Assert.Equal("Cédula o clave incorrecta.", b.Texto("lbl_mensaje"))
        ' A failed sign-in leaves no session, so the protected page redirects back to login.
        b.Abrir("Reportes.aspx")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub El_menu_muestra_solo_los_niveles_del_rol()
        Dim b As New Navegador
        b.Abrir("inicio.aspx")
        ' Before sign-in, no menu entry is rendered.
        Assert.Empty(Visibles(b))
        b.Ingresar("12345678", "admin123")
        Assert.Equal(Menu, Visibles(b))
        Dim analista As New Navegador
        analista.Ingresar("87654321", "clave456")
        ' The analyst gets only three entries, in menu order.
        Assert.Equal({"Mnu_ConclcnId", "Mnu_RptId", "Mnu_AyudaId"}, Visibles(analista))
    End Sub

    <Fact>
    Public Sub Cerrar_sesion_termina_la_sesion()
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        ' The sign-out link lives inside the menu user control, so its event target carries the
        ' control's $ prefix.
        b.Enviar("ctrMnuCmnId$lnk_Mnu_Cerrar")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
        b.Abrir("Reportes.aspx")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
        b.Abrir("inicio.aspx")
        Assert.Empty(Visibles(b))
    End Sub

    <Fact>
    Public Sub Configuracion_abre_nuevo_usuario_y_listado()
        Dim b As New Navegador
        b.Ingresar("12345678", "admin123")
        b.Abrir("Configuraci_n.aspx")
        ' Fields are scraped from Configuración, but the post goes to the users page resolved
        ' against the current Url.
        b.Enviar("lnk_Nvo_User", pagina:="config_users_insert.aspx")
        Assert.Contains("<title>SOLRENOR - Nuevo Usuario", b.Html)
        Assert.Equal({"<-----Seleccione----->", "Administrador", "Analista", "Consulta"}, b.Opciones("lst_Rol"))
        b.Abrir("Configuraci_n.aspx")
        b.Enviar("lnk_List_User", pagina:="config_users.aspx")
        Assert.Contains("<td>12345678</td><td>admin</td>", b.Html)
        Assert.Contains("<td>87654321</td><td>analista</td>", b.Html)
    End Sub

    <Fact>
    Public Sub Nuevo_usuario_guardado_aparece_en_el_listado()
        ' The suffix is the tick count modulo 1,000,000, so each run makes a new name. Ticks
        ' ending in 123456 would give usuario123456.
        Dim nombre = "usuario" & DateTime.Now.Ticks Mod 1000000
        Dim b As New Navegador
        b.Abrir("config_users_insert.aspx")
        ' Rol "3" overrides the select's scraped first option.
        Dim campos As New Dictionary(Of String, String) From {{"txtuser", nombre}, {"txtpass", "clave789"}, {"lst_Rol", "3"}}
        b.Enviar("btnSave", campos, True)
        Assert.Contains("alert('Nuevo Usuario insertado');", b.Html)
        ' After the save, the user box renders with no value, meaning the form was cleared.
        Assert.Contains("<input type=""text"" name=""txtuser"" id=""txtuser"" />", b.Html)
        ' The new row pairs this cédula with the name, and the same cédula signs in below.
        Assert.Contains("<td>17059400</td><td>" & nombre & "</td>", b.Abrir("config_users.aspx"))

        ' The clave is stored as a salted hash, and signs in.
        Dim guardada = BaseDatos.Consultar("SELECT str_pass FROM SOLRENOR_Usuario WHERE str_user = '" & nombre & "'")
        Assert.DoesNotContain("clave789", guardada)
        b.Ingresar("17059400", "clave789")
        Assert.EndsWith("/inicio.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub Usuario_clave_o_rol_vacios_dan_su_mensaje_y_no_guardan()
        Dim b As New Navegador
        ' The listing's length before and after is compared, to show that no row was added.
        Dim antes = b.Abrir("config_users.aspx").Length
        ' Each case gives user, clave, rol and the alert expected. Each one blanks exactly one of
        ' the three inputs.
        For Each caso In {({"", "clave789", "3", "Debe ingresar un usuario."}),
                          ({"sinclave", "", "3", "Debe ingresar una Clave"}),
                          ({"sinrol", "clave789", "0", "Debe ingresar un tipo de Rol"})}
            b.Abrir("config_users_insert.aspx")
            b.Enviar("btnSave", New Dictionary(Of String, String) From {{"txtuser", caso(0)}, {"txtpass", caso(1)}, {"lst_Rol", caso(2)}}, True)
            ' The page stays on Nuevo Usuario and shows the case's own alert.
            Assert.Contains("<title>SOLRENOR - Nuevo Usuario", b.Html)
            Assert.Contains("alert('" & caso(3) & "');", b.Html)
        Next
        Assert.Equal(antes, b.Abrir("config_users.aspx").Length)
    End Sub

    <Fact>
    Public Sub Limpiar_vacia_el_formulario()
        Dim b As New Navegador
        b.Abrir("config_users_insert.aspx")
        ' Values posted with the clear button are discarded. The page comes back empty.
        b.Enviar("btnrefresh", New Dictionary(Of String, String) From {{"txtuser", "alguien"}, {"lst_Rol", "2"}}, True)
        Assert.Contains("<input type=""text"" name=""txtuser"" id=""txtuser"" />", b.Html)
        Assert.DoesNotContain("selected=""selected""", b.Html)
        ' No option is selected after clearing, and the list still has its four entries.
        Assert.Equal(4, b.Opciones("lst_Rol").Count)
    End Sub

End Class
