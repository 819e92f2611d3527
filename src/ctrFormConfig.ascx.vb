''' <summary>
''' Code-behind for a form user control with an empty load handler.
''' </summary>
Public Class ctrFormConfig
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
