' Lists users in a grid by running the stored procedure SOLRENOR_ConsultaUsers on every load,
' postbacks included, over a connection built from _str_Conexion.
Imports System.Data.SqlClient
Public Class config_users
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        llenarGrid()
    End Sub

    Sub llenarGrid()
        Dim sqlCmd As New SqlCommand("SOLRENOR_ConsultaUsers")
        Try
            sqlCmd.CommandType = CommandType.StoredProcedure
            sqlCmd.Connection = New SqlConnection(_str_Conexion)
            sqlCmd.Connection.Open()
            GridView1.EmptyDataText = "No hay Registros"
            ' The grid reads the open reader during DataBind, so binding has to finish before
            ' Finally closes the connection; if any step throws, the grid is left unbound.
            GridView1.DataSource = sqlCmd.ExecuteReader()
            GridView1.DataBind()
        Catch ex As Exception
            sqlCmd.Connection.Close()
            Exit Sub
        Finally
            sqlCmd.Connection.Close()
        End Try

    End Sub

End Class
