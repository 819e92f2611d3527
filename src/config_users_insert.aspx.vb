Imports System.Data.SqlClient
Public Class config_users_insert
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Supplies both the role list and the insert, and is created anew with each page instance.
    ''' </summary>
    Dim objRequest As New Request

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Roles are loaded only on the first request, so a postback does not reset the user's role
        ' selection.
        If Not IsPostBack Then
            CargaVariables()
        End If

    End Sub

    Sub CargaVariables()
        CargaRol()
    End Sub
    Sub CargaRol()
        Dim LstRoles As List(Of Rol) = Nothing
        Dim ListadoRoles As ListItem = Nothing

        LstRoles = objRequest.RolList
        ' An empty list changes nothing, and a Nothing list adds only the placeholder without
        ' clearing existing items.
        If LstRoles IsNot Nothing Then
            If LstRoles.Count > 0 Then
                lst_Rol.Items.Clear()
                ' The value "0" is what btnSave_Click treats as no role chosen.
                ListadoRoles = New ListItem("<-----Seleccione----->", "0")
                lst_Rol.Items.Add(ListadoRoles)
                ListadoRoles = Nothing
                For Each obj As Rol In LstRoles
                    ListadoRoles = New ListItem(CStr(obj.Nombre), CStr(obj.Id))
                    lst_Rol.Items.Add(ListadoRoles)
                    ListadoRoles = Nothing
                Next
            End If
        Else
            ListadoRoles = New ListItem("<-----Seleccione----->", "0")
            lst_Rol.Items.Add(ListadoRoles)
        End If
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If txtuser.Text = "" Or txtuser.Text Is Nothing Then
            Mensaje("Debe ingresar un usuario.")
            Exit Sub
        End If
        If txtpass.Text = "" Or txtpass.Text Is Nothing Then
            Mensaje("Debe ingresar una Clave")
            Exit Sub
        End If
        ' The string value is compared with 0 by VB conversion, so the placeholder "0" is
        ' rejected.
        If lst_Rol.SelectedValue = 0 Then
            Mensaje("Debe ingresar un tipo de Rol")
            Exit Sub
        End If
        GuardarUsuario()
    End Sub
    Sub GuardarUsuario()
        If objRequest.UsuarioInsertar(txtuser.Text, txtpass.Text, CInt(lst_Rol.SelectedValue)) Then
            Mensaje("Nuevo Usuario insertado")
            LimpiarDatos()
        Else
            Mensaje("Hubo un error al insertar el usuario. Contacte al administrador.")
            LimpiarDatos()
        End If
    End Sub

    Sub LimpiarDatos()
        txtpass.Text = Nothing
        txtuser.Text = Nothing
        ' Items are cleared here because CargaRol's Nothing branch appends without clearing.
        lst_Rol.Items.Clear()
        CargaRol()
    End Sub

    ' El mensaje se muestra en el navegador (alert), no en el servidor.
    Sub Mensaje(ByVal str_mensaje As String)
        ' The fixed key "mensaje" allows only one alert to be registered per request.
        ClientScript.RegisterStartupScript(Me.GetType(), "mensaje", "alert('" & str_mensaje & "');", True)
    End Sub

    Private Sub btnrefresh_Click(sender As Object, e As EventArgs) Handles btnrefresh.Click
        LimpiarDatos()

    End Sub
End Class
