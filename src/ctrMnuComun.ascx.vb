''' <summary>
''' Turns on the menu entries for the module codes returned for the user id held in session, and on
''' the close link ends the session and redirects to the reports page. PermisosMnu runs on every
''' load and only sets items visible, never hiding any.
''' </summary>
Public Class ctrMnuComun
    Inherits System.Web.UI.UserControl

    Dim objRequest As New Request

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        PermisosMnu()

    End Sub

    Public Sub PermisosMnu()

        Dim _uid As Integer = 0
        Dim NVarDs As New Collection
        Dim _col_Niveles As New Collection
        Dim _col_Modulos As New Collection
        Dim _col_Permisos As New Collection

        Dim NId As Object = Nothing

        ' If the session holds no value, CInt yields 0, and 0 is passed on as the user id.
        _uid = CInt(Session(_Sess_ceduser))
        NVarDs = objRequest.ListarNivelesxUsuario(_uid, _col_Niveles, _col_Modulos, _col_Permisos)

        ' Each module code shows one menu item; a code not listed, such as "BSP08", changes
        ' nothing, and a repeated code sets the same item again.
        For Each NId In _col_Modulos
            Select Case NId

                Case "BSP01"
                    Mnu_ConclcnId.Visible = True
                Case "BSP02"
                    Mnu_RptId.Visible = True
                Case "BSP03"
                    Mnu_AmexId.Visible = True
                Case "BSP04"
                    Mnu_EstdtcaId.Visible = True
                Case "BSP05"
                    Mnu_MetasId.Visible = True
                Case "BSP06"
                    Mnu_ConfgId.Visible = True
                Case "BSP07"
                    Mnu_AyudaId.Visible = True
                Case Else
            End Select

        Next

    End Sub

    Private Sub lnk_Mnu_Cerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_Mnu_Cerrar.Click

        ' The session is abandoned first because Response.Redirect ends the response, so no line
        ' after it in this handler would run.
        Session.Abandon()
        Response.Redirect("Reportes.aspx")

    End Sub

End Class
