Imports System.Data.SqlClient

''' <summary>
''' Runs stored procedures through SqlClient to check logins, load a user's menu levels and list
''' weeks, IATA offices and roles. It also inserts users and starts report inserts. Each public
''' method opens its own connection from _str_Conexion, reads or executes, and closes it. On an
''' exception it closes the connection and reports failure by returning Nothing, False or -1 instead
''' of rethrowing. Passwords go through HashClave on insert and ClaveValida on login, kept as base64
''' salt, a colon and a base64 PBKDF2 hash. Usuariosexist also stores the matched cedula and role in
''' Session, so it needs a live page request.
''' </summary>
Public Class Request

    Inherits System.Web.UI.Page

    ' Get Roles Existing by User 

    Public Function ListarNivelesxUsuario(ByVal int_cedula As Integer, ByRef objCollection_OpcMnu As Collection, ByRef objCollection_Nivel As Collection, ByRef objCollection_SubNivel As Collection) As Collection

        ' Each reader row adds six values in a fixed sequence (role id, level id, level
        ' description, sub-level description, option description, option code), so callers read
        ' this flat collection in groups of six; two rows give twelve items.
        Dim listaCollection As New Collection() 'list para valores de rol
        Dim cmd As New SqlCommand("SOLRENOR_ListarNivelxUsuario")
        Dim dr As SqlDataReader = Nothing

        Try
            ' The cedula is the only input sent; the procedure does the filtering.
            cmd.Parameters.AddWithValue("int_Cedula", int_cedula)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Connection.Open()
            dr = cmd.ExecuteReader()

            While dr.Read
                listaCollection.Add(dr.Item("Id_Rol"))
                listaCollection.Add(dr.Item("int_IdNivel"))
                listaCollection.Add(dr.Item("str_DescripNivel"))
                listaCollection.Add(dr.Item("str_DescripSubNivel"))
                listaCollection.Add(dr.Item("str_DescripOpcion"))
                listaCollection.Add(dr.Item("str_CodOpcion"))
                ' Each of the three ByRef collections grows by one item per row, alongside the
                ' six-value group added to the returned collection.
                objCollection_OpcMnu.Add(dr.Item("str_CodOpcion"))
                objCollection_SubNivel.Add(dr.Item("str_CodSubNivel"))
                objCollection_Nivel.Add(dr.Item("str_CodNivel"))
            End While

            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' On failure the caller's three ByRef collections are set to Nothing as well as the
            ' result, so callers must null-check all four.
            cmd.Connection.Close()
            listaCollection = Nothing
            objCollection_OpcMnu = Nothing
            objCollection_Nivel = Nothing
            objCollection_SubNivel = Nothing
            Return listaCollection

        End Try

        Return listaCollection

    End Function

    'Verificacion de existencia de usuario
    Public Function Usuariosexist(ByVal int_CI As Integer, ByVal str_pass As String, ByRef str_nameUser As String) As Boolean

        ' No parameters are sent; every user row comes back and the match is made here, row by
        ' row.
        Dim sqlcmd As New SqlCommand("SOLRENOR_ConsultaUsers")
        Dim resultbind As Boolean = False

        Try

            sqlcmd.CommandType = CommandType.StoredProcedure
            sqlcmd.Connection = New SqlConnection(_str_Conexion)
            sqlcmd.Connection.Open()

            Dim dr As SqlDataReader = sqlcmd.ExecuteReader()
            While dr.Read()

                ' The cedula is compared as an integer, and ClaveValida rehashes the typed
                ' password with the salt taken from the stored value. Reading goes on after a
                ' match, so if a later row also matches, its name and session values replace the
                ' earlier ones.
                If int_CI = dr.Item("int_cedula") AndAlso ClaveValida(str_pass, dr.Item("str_pass")) Then
                    str_nameUser = dr.Item("str_user").ToString()
                    Session.Add(_Sess_ceduser, dr.Item("int_cedula").ToString())
                    Session.Add(_Sess_roluser, dr.Item("id_rol").ToString())
                    resultbind = True
                End If
            End While

            ' Both branches close the reader and the connection; only the returned value differs.
            If resultbind = False Then
                dr.Close()
                sqlcmd.Connection.Close()
                Return False
            End If

            dr.Close()
            sqlcmd.Connection.Close()
            Return True

            ' Catch  de error.
        Catch ex As Exception
            ' Session entries already added before an exception stay in place.
            sqlcmd.Connection.Close()
            Return False

        End Try

    End Function

    ' Get Semanas Existing 

    Public Function SemanasList() As List(Of Semanas)

        ' One Semanas object per row, built from the eight columns in the order the constructor
        ' takes them.
        Dim ListaSemanas As New List(Of Semanas)
        Dim cmd As New SqlCommand("SOLRENOR_ConsultaSemana")
        Dim dr As SqlDataReader = Nothing

        Try

            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Connection.Open()

            dr = cmd.ExecuteReader()

            While dr.Read
                ListaSemanas.Add(New Semanas(dr("Cod_BSP_Semana"), dr("Mes"), dr("Desde"), dr("Hasta"), dr("Disponible"), dr("Fecha_Pago"), dr("Status_File"), dr("Status_Year")))
            End While

            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' Nothing means the query failed, while an empty list means it ran and returned no
            ' rows.
            cmd.Connection.Close()
            ListaSemanas = Nothing
            Return ListaSemanas

        End Try

        Return ListaSemanas

    End Function

    'Get Iata list
    Public Function IataList() As List(Of Iata)

        Dim listaIata As New List(Of Iata)
        Dim cmd As New SqlCommand("SOLRENOR_ConsultaIata")
        Dim dr As SqlDataReader = Nothing

        Try
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Connection.Open()

            dr = cmd.ExecuteReader()

            While dr.Read
                ' Each row becomes one Iata built from its Codigo and Oficina columns.
                listaIata.Add(New Iata(dr.Item("Codigo"), dr.Item("Oficina")))
            End While

            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            cmd.Connection.Close()
            listaIata = Nothing
            Return listaIata

        End Try

        Return listaIata
    End Function

    'Get Rol list
    Public Function RolList() As List(Of Rol)

        Dim listaRol As New List(Of Rol) 'list para valores de rol
        Dim cmd As New SqlCommand("SOLRENOR_ListRol")
        Dim dr As SqlDataReader = Nothing

        Try

            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Connection.Open()

            dr = cmd.ExecuteReader()

            While dr.Read
                ' The fourth constructor argument is always Nothing here, because no column from
                ' this procedure fills it.
                listaRol.Add(New Rol(dr.Item("id_Rol"),
                                     dr.Item("str_Descripcion"),
                                     dr.Item("dt_FechaNew"),
                                     Nothing,
                                     dr.Item("bit_borrado"),
                                     dr.Item("bit_Activo")))

            End While

            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            cmd.Connection.Close()
            listaRol = Nothing
            Return listaRol

        End Try

        Return listaRol

    End Function

    'Insert user in Database
    Public Function UsuarioInsertar(ByVal struser As String, ByVal strpass As String, ByVal introl As Integer) As Boolean

        Dim int_cedula As Integer = 17059400

        ' Objeto que hace la llamada al store procedure
        Dim cmd As New SqlCommand("SOLRENOR_InsertarUsuario")

        Try
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)

            cmd.Parameters.AddWithValue("str_user", struser)
            cmd.Parameters.AddWithValue("str_nombre", "test")
            cmd.Parameters.AddWithValue("str_correo", "@empresa.example")
            cmd.Parameters.AddWithValue("id_rol", introl)
            ' Only the salted hash reaches the database. A fresh random salt per call means the
            ' same password stored twice gives two different strings.
            cmd.Parameters.AddWithValue("str_pass", HashClave(strpass))
            cmd.Parameters.AddWithValue("int_cedula", int_cedula)
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            ' Catch  de error.
        Catch ex As Exception
            cmd.Connection.Close()
            Return False

        End Try

        ' True only means ExecuteNonQuery did not throw; the number of affected rows is not
        ' checked.
        Return True

    End Function

    'get User list from db
    Public Function UsuarioList(ByVal str_ced As String, ByVal str_pass As String) As Collection

        ' bind_user records whether any row matched the cedula and password.
        Dim bind_user As Boolean
        Dim lst_User As New Collection
        Dim Sqlcmd1 As New SqlCommand("SOLRENOR_ConsultaUsers")
        Dim dr As SqlDataReader = Nothing
        bind_user = False

        Try

            Sqlcmd1.CommandType = CommandType.StoredProcedure
            Sqlcmd1.Connection = New SqlConnection(_str_Conexion)
            Sqlcmd1.Connection.Open()

            dr = Sqlcmd1.ExecuteReader()

            ' Barre la Consulta del Store Procedure.
            While dr.Read

                ' Here the cedula is compared as text, so an input with leading zeros or spaces,
                ' such as " 123" against 123, does not match.
                If (str_ced = dr.Item("int_cedula").ToString() AndAlso ClaveValida(str_pass, dr.Item("str_pass").ToString())) Then

                    'set name user
                    lst_User.Add(dr.Item("int_cedula").ToString())
                    ' Each match appends a pair, cedula then Nombre, so several matches lengthen
                    ' the collection two items at a time.
                    lst_User.Add(dr.Item("Nombre").ToString())
                    bind_user = True

                End If


            End While

            ' Nothing is returned for no match and also for an exception, so callers cannot tell a
            ' wrong password from a database error.
            If bind_user = False Then
                dr.Close()
                Sqlcmd1.Connection.Close()
                lst_User = Nothing
                Return lst_User

            End If

            dr.Close()
            Sqlcmd1.Connection.Close()
            Return lst_User


            ' Catch  de error.
        Catch ex As Exception
            Sqlcmd1.Connection.Close()
            lst_User = Nothing
            Return lst_User

        End Try

    End Function

    ' Start Insert Row by each RPT
    Public Function InsertarRptNoBSP(ByVal str_PeriodoReporte As String, ByVal str_Aerolinea As String,
                    ByVal int_Descuento As String, ByVal str_Observaciones As String, ByVal str_Usuario As String, ByVal bit_Status As Boolean,
                    ByVal fec_ini As Date, ByVal fec_fin As Date) As Integer

        ' Objeto que hace la llamada al store procedure
        Dim cmd As New SqlCommand("SOLRENOR_InsertRptNoBSP_Totales")
        ' IntError stays 0 unless the procedure's output parameter sets it.
        Dim IntError As Integer = 0
        Try

            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Parameters.AddWithValue("str_PeriodoReporte", str_PeriodoReporte)
            cmd.Parameters.AddWithValue("str_Aerolinea", str_Aerolinea)
            ' int_Descuento is declared as String and passed as given, so it is sent as a string
            ' value.
            cmd.Parameters.AddWithValue("int_Descuento", int_Descuento)
            cmd.Parameters.AddWithValue("str_Observaciones", str_Observaciones)
            cmd.Parameters.AddWithValue("str_Usuario", str_Usuario)
            cmd.Parameters.AddWithValue("bit_Status", bit_Status)
            cmd.Parameters.AddWithValue("fec_ini", fec_ini)
            cmd.Parameters.AddWithValue("fec_fin", fec_fin)

            cmd.Connection.Open()

            ' NOTA: EL ORDEN DE LOS PARAMETROS ES DE SUMA IMPORTANCIA. 
            cmd.Parameters.Add("@intError", SqlDbType.Int)
            ' The output parameter is added after all inputs, and its value can only be read once
            ' ExecuteNonQuery has returned.
            cmd.Parameters("@intError").Direction = ParameterDirection.Output

            cmd.ExecuteNonQuery()

            ' Returns the procedure's own code. -1 is also returned when an exception is caught on
            ' the client side, so a procedure that sets -1 cannot be told apart from that case.
            IntError = cmd.Parameters("@intError").Value
            cmd.Connection.Close()

        ' Catch  de error.
        Catch ex As Exception
            cmd.Connection.Close()
            Return -1
        End Try

        Return IntError

    End Function

    Public Function InsertarRPTMensual(ByVal int_cedula As Integer, ByVal int_tipoRpt As Integer) As Integer

        ' Objeto que hace la llamada al store procedure
        Dim cmd As New SqlCommand("AMEX_InsertarRPTMensuales")
        Dim IntError As Integer = 0
        Try

            cmd.CommandType = CommandType.StoredProcedure
            cmd.Connection = New SqlConnection(_str_Conexion)

            cmd.Parameters.AddWithValue("Nombre_Ejecuta", int_cedula)
            cmd.Parameters.AddWithValue("intTipoRpt", int_tipoRpt)

            cmd.Connection.Open()

            ' NOTA: EL ORDEN DE LOS PARAMETROS ES DE SUMA IMPORTANCIA. 
            cmd.Parameters.Add("@intError", SqlDbType.Int)
            cmd.Parameters("@intError").Direction = ParameterDirection.Output

            cmd.ExecuteNonQuery()

            ' The code is read only after execution; the connection is closed next whether the
            ' code means success or not.
            IntError = cmd.Parameters("@intError").Value
            cmd.Connection.Close()

            ' Catch  de error.
        Catch ex As Exception
            cmd.Connection.Close()
            Return -1
        End Try

        Return IntError

    End Function

    ' La clave se guarda como sal:hash (PBKDF2-SHA256), nunca en texto plano.
    Private Shared Function HashClave(ByVal str_pass As String, Optional ByVal sal As Byte() = Nothing) As String
        ' With no salt given, a new random 16-byte salt is made for storing. With a salt given,
        ' the hash is recomputed so ClaveValida can compare it.
        If sal Is Nothing Then
            sal = New Byte(15) {}
            Security.Cryptography.RandomNumberGenerator.Create().GetBytes(sal)
        End If
        ' 100000 PBKDF2-SHA256 iterations yield 32 bytes. The result is 24 base64 characters of
        ' salt, a colon, then 44 base64 characters of hash, 69 characters in all.
        Using pbkdf2 As New Security.Cryptography.Rfc2898DeriveBytes(str_pass, sal, 100000, Security.Cryptography.HashAlgorithmName.SHA256)
            Return Convert.ToBase64String(sal) & ":" & Convert.ToBase64String(pbkdf2.GetBytes(32))
        End Using
    End Function

    Private Shared Function ClaveValida(ByVal str_pass As String, ByVal str_guardada As String) As Boolean
        ' The stored value is split at the colon, the salt before it is decoded, and the whole
        ' rebuilt string is compared with the stored one. A stored value without valid base64
        ' before the colon throws FormatException, which the callers' Catch blocks turn into a
        ' failed lookup.
        Return HashClave(str_pass, Convert.FromBase64String(str_guardada.Split(":"c)(0))) = str_guardada
    End Function

End Class
