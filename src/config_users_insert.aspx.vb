Imports System.Data.SqlClient
Public Class config_users_insert
    Inherits System.Web.UI.Page

    Dim objRequest As New Request

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Roles load only on the first request, so postbacks keep the user's selection.
        If Not IsPostBack Then
            CargaVariables()
        End If

    End Sub

    Sub CargaVariables()
        CargaRol()
    End Sub
    Sub CargaRol()
        Dim LstRoles As List(Of [Rol]) = Nothing
        Dim ListadoRoles As ListItem = Nothing

        LstRoles = objRequest.RolList
        If LstRoles IsNot Nothing Then
            If LstRoles.Count > 0 Then
                lst_Rol.Items.Clear()
                ' Value 0 marks the prompt entry; btnSave_Click rejects it as no role chosen.
                ListadoRoles = New ListItem("<-----Seleccione----->", CStr(0))
                lst_Rol.Items.Add(ListadoRoles)
                ListadoRoles = Nothing
                Dim cont As Integer = 1
                For Each obj As Rol In LstRoles
                    ListadoRoles = New ListItem(CStr(obj.Nombre), CStr(obj.Id))
                    lst_Rol.Items.Add(ListadoRoles)
                    ListadoRoles = Nothing
                    cont = cont + 1
                Next
            End If
        Else
            ListadoRoles = New ListItem("<-----Seleccione----->", CStr(0))
        End If
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If txtuser.Text = "" Or txtuser.Text Is Nothing Then
            MsgBox("Debe ingresar un usuario.", 16)
            Exit Sub
        End If
        If txtpass.Text = "" Or txtpass.Text Is Nothing Then
            MsgBox("Debe ingresar una Clave", 16)
            Exit Sub
        End If
        If lst_Rol.SelectedValue = 0 Then
            MsgBox("Debe ingresar un tipo de Rol", 16)
            Exit Sub
        End If
        GuardarUsuario()
        Response.Redirect("")
    End Sub
    ''' <summary>
    ''' Clears the form after both success and failure, so a failed entry must be retyped.
    ''' </summary>
    Sub GuardarUsuario()
        ' Role id is the selected item's value, set from Rol.Id in CargaRol.
        If objRequest.UsuarioInsertar(txtuser.Text, txtpass.Text, CInt(lst_Rol.SelectedValue)) Then
            MsgBox("Nuevo Usuario insertado", 64)
            LimpiarDatos()
        Else
            MsgBox("Hubo un error al insertar el usuario. Contacte al administrador.", 16)
            LimpiarDatos()
        End If
    End Sub

    Sub LimpiarDatos()
        txtpass.Text = Nothing
        txtuser.Text = Nothing
        ' Clearing first means an empty role list leaves the dropdown with no items.
        lst_Rol.Items.Clear()
        CargaRol()
    End Sub

    Private Sub btnrefresh_Click(sender As Object, e As EventArgs) Handles btnrefresh.Click
        LimpiarDatos()

    End Sub
End Class
