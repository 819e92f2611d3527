Imports System.Data.SqlClient
Public Class config_users
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebinds on every request, postbacks included.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        llenarGrid()
    End Sub

    Sub llenarGrid()
        Dim sqlConn As New SqlCommand("SOLRENOR_ConsultaUsers")
        Try
            sqlConn.CommandType = CommandType.StoredProcedure
            sqlConn.Connection = New SqlConnection(_str_Conexion)
            sqlConn.Connection.Open()
            ' Shown when the procedure returns no rows.
            GridView1.EmptyDataText = "No hay Registros"
            ' The reader needs the open connection, so DataBind must finish before Finally closes
            ' it.
            GridView1.DataSource = sqlConn.ExecuteReader()
            GridView1.DataBind()
        Catch ex As Exception
            sqlConn.Connection.Close()
            Exit Sub
        Finally
            sqlConn.Connection.Close()
        End Try

    End Sub

End Class
