Imports Xunit

''' <summary>Conciliación: the BSP weeks, the IATA offices and the week / date-range switch.</summary>
Public Class ConciliacionTests

    <Fact>
    Public Sub Lista_semanas_y_oficinas_y_cambia_a_rango_de_fechas()
        ' Each Navegador is its own cookie session. This one signs in with the account that
        ' UsuariosTests shows seeing only the Conciliación, Reportes and Ayuda menus.
        Dim b As New Navegador
        b.Ingresar("87654321", "clave456")
        b.Abrir("Conciliaci_n.aspx")
        ' Opciones returns the option texts in page order, so the placeholder must come first and
        ' the weeks must follow in this exact sequence.
        Assert.Equal({"<-----Seleccione----->", "2026-01", "2026-02", "2026-03"}, b.Opciones("lst_week"))
        Assert.Equal({"<-----Seleccione----->", "Caracas - Oficina Principal", "Valencia", "Maracaibo"}, b.Opciones("lst_iata"))
        Assert.Contains("<option value=""95523456"">Valencia</option>", b.Html)

        ' The radio is posted as __EVENTTARGET, and the dictionary overrides the scraped radio,
        ' week and office values. The page must then render all three as selected.
        b.Enviar("rdbtn_conc_fecha_1", New Dictionary(Of String, String) From {{"rdbtn_conc_fecha", "rango"}, {"lst_week", "2026-02"}, {"lst_iata", "95523456"}})
        Assert.Contains("<option selected=""selected"" value=""2026-02"">", b.Html)
        Assert.Contains("<option selected=""selected"" value=""95523456"">", b.Html)
        ' The [^>]* keeps the match inside the element's opening tag, so the display style checked
        ' belongs to that element.
        Assert.Matches("id=""FecWeek""[^>]*display:none", b.Html)
        Assert.Matches("id=""FecRango""[^>]*display:block", b.Html)

        ' Only the radio value is overridden here. The week and office go back as scraped from the
        ' page above, still selected.
        b.Enviar("rdbtn_conc_fecha_0", New Dictionary(Of String, String) From {{"rdbtn_conc_fecha", "week"}})
        Assert.Matches("id=""FecWeek""[^>]*display:block", b.Html)
        Assert.Matches("id=""FecRango""[^>]*display:none", b.Html)
    End Sub

End Class
