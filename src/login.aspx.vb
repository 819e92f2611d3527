''' <summary>
''' Sign-in page: checks the cédula and clave through Request.Usuariosexist, keeps the user name in
''' Session("Ses_NameUser") and opens the start page.
''' </summary>
Public Class login
    Inherits System.Web.UI.Page

    Dim objRequest As New Request

    Private Sub btn_ingresar_Click(sender As Object, e As EventArgs) Handles btn_ingresar.Click
        Dim str_nameUser As String = Nothing

        If IsNumeric(txt_cedula.Text) AndAlso objRequest.Usuariosexist(CInt(txt_cedula.Text), txt_clave.Text, str_nameUser) Then
            Session("Ses_NameUser") = str_nameUser
            Response.Redirect("inicio.aspx")
        Else
            lbl_mensaje.Text = "Cédula o clave incorrecta."
        End If
    End Sub

End Class
