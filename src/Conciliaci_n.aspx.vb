''' <summary>
''' Loads the week and IATA dropdowns for a reconciliation page from one Request object on the first
''' request. A radio choice between week and date range shows one date panel and hides the other
''' through inline CSS display values. CargaSemanas and CargaIata each clear their dropdown, add a
''' placeholder worth 0, then add one entry per returned record.
''' </summary>
Public Class Conciliación
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each page instance creates its own Request, so every request, postbacks included, uses a new
    ''' one.
    ''' </summary>
    Dim objRequest As New Request


    ''' <summary>
    ''' Fills both lists on the first request only; postbacks keep them, and the user's choice, from
    ''' view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            CargaVariables()
        End If
    End Sub

    ''' <summary>
    ''' If neither button is selected, both panels keep their current display styles.
    ''' </summary>
    Protected Sub rdbtn_conc_fecha_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdbtn_conc_fecha.SelectedIndexChanged
        If (rbtn_week.Selected) Then
            FecWeek.Style.Add("display", "block")
            FecRango.Style.Add("display", "none")
        ElseIf (rbtn_rngfec.Selected) Then
            FecWeek.Style.Add("display", "none")
            FecRango.Style.Add("display", "block")
        End If
    End Sub

    Sub CargaVariables()
        CargaSemanas()
        CargaIata()

    End Sub

    Sub CargaSemanas()
        Dim wrkWeekList As List(Of Semanas) = objRequest.SemanasList()
        Dim wrkListItem As System.Web.UI.WebControls.ListItem

        If Not wrkWeekList Is Nothing Then
            ' A null or empty result leaves the dropdown's existing items untouched.
            If wrkWeekList.Count > 0 Then

                lst_week.Items.Clear()

                wrkListItem = New System.Web.UI.WebControls.ListItem("<-----Seleccione----->", 0)
                lst_week.Items.Add(wrkListItem)
                wrkListItem = Nothing

                For Each item As Semanas In wrkWeekList
                    ' The one-argument constructor uses the week code as both the shown text and
                    ' the value.
                    wrkListItem = New System.Web.UI.WebControls.ListItem(item.Cod_BSP_Semana)
                    lst_week.Items.Add(wrkListItem)
                    wrkListItem = Nothing
                Next

            End If


        Else
            wrkListItem = New System.Web.UI.WebControls.ListItem("<----- Seleccione ------>", 0)
        End If

    End Sub

    Sub CargaIata()
        Dim wrkIataList As List(Of Iata) = objRequest.IataList()
        Dim wrkListItem As System.Web.UI.WebControls.ListItem

        If Not wrkIataList Is Nothing Then
            If wrkIataList.Count > 0 Then

                lst_iata.Items.Clear()

                wrkListItem = New System.Web.UI.WebControls.ListItem("<-----Seleccione----->", 0)
                lst_iata.Items.Add(wrkListItem)
                wrkListItem = Nothing

                For Each item As Iata In wrkIataList
                    ' Nombre is shown while Id is posted, so code reading the selection gets the
                    ' Id.
                    wrkListItem = New System.Web.UI.WebControls.ListItem(item.Nombre, item.Id)
                    lst_iata.Items.Add(wrkListItem)
                    wrkListItem = Nothing
                Next

            End If


        Else
            wrkListItem = New System.Web.UI.WebControls.ListItem("<-----Seleccione----->", 0)
        End If
    End Sub
End Class
