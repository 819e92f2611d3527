''' <summary>
''' Page class whose load handler, OpenPdf and test all have empty bodies.
''' </summary>
Public Class openfiles
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Public Sub OpenPdf()

    End Sub
    Public Sub test()
    End Sub
End Class
