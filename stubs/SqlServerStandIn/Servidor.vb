' Stand-in for SQL Server, which cannot be had on this machine: a small TDS 7.4 server on
' 127.0.0.1:1433 that answers the System.Data.SqlClient of SOLRENOR and hands every statement and
' procedure call on to MariaDB through MySqlConnector. The login's user and password are MariaDB's.
' It speaks only the part of TDS that SqlClient uses for the project's calls (PRELOGIN without
' encryption, LOGIN7, SQL batches, RPC of procedures and sp_executesql, result sets, output
' parameters and errors) and bridges only the T-SQL that the project sends (see Traducir).
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports MySqlConnector

Module Servidor

    ' Settings: SOLRENOR_TDS_PORT (1433) and SOLRENOR_MARIADB (the MariaDB server to hand on to).
    Sub Main()
        Dim puerto As Integer = CInt(If(Environment.GetEnvironmentVariable("SOLRENOR_TDS_PORT"), "1433"))
        Dim mariaDb As String = If(Environment.GetEnvironmentVariable("SOLRENOR_MARIADB"), "Server=127.0.0.1;Port=3306")
        Dim oyente As New TcpListener(IPAddress.Loopback, puerto)
        oyente.Start()
        Console.WriteLine("SQL Server stand-in en 127.0.0.1:" & puerto)
        Do
            Dim sesion As New Sesion(oyente.AcceptTcpClient(), mariaDb)
            Dim hilo As New Thread(AddressOf sesion.Atender)
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Sub

    ''' <summary>
    ''' The T-SQL that the project sends, in MariaDB's dialect: dbo.X is X, a batch of EXEC calls
    ''' becomes CALLs, CONVERT(NUMERIC(p,s), e) is CAST(e AS DECIMAL(p,s)) and ROUND(x, n, 1)
    ''' (which truncates) is TRUNCATE(x, n).
    ''' </summary>
    Public Function Traducir(sql As String) As String
        sql = Regex.Replace(sql, "\bEXEC(?:UTE)?\s+(?:dbo\.)?(\w+)\s*", "CALL $1(); ", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bdbo\.", "", RegexOptions.IgnoreCase)
        Return CambiarFunciones(sql)
    End Function

    Private Function CambiarFunciones(sql As String) As String
        Dim m = Regex.Match(sql, "\b(CONVERT|ROUND)\s*\(", RegexOptions.IgnoreCase)
        If Not m.Success Then Return sql
        Dim args As New List(Of String)
        Dim nivel = 1, i = m.Index + m.Length, desde = i
        Do While nivel > 0 AndAlso i < sql.Length
            Select Case sql(i)
                Case "("c
                    nivel += 1
                Case ")"c
                    nivel -= 1
                    If nivel = 0 Then args.Add(sql.Substring(desde, i - desde))
                Case ","c
                    If nivel = 1 Then
                        args.Add(sql.Substring(desde, i - desde))
                        desde = i + 1
                    End If
            End Select
            i += 1
        Loop
        args = args.Select(Function(a) CambiarFunciones(a).Trim()).ToList()
        Dim funcion = m.Groups(1).Value.ToUpperInvariant()
        Dim nuevo As String
        If funcion = "CONVERT" AndAlso args.Count = 2 AndAlso Regex.IsMatch(args(0), "^NUMERIC\b", RegexOptions.IgnoreCase) Then
            nuevo = "CAST(" & args(1) & " AS DECIMAL" & args(0).Substring(7) & ")"
        ElseIf funcion = "ROUND" AndAlso args.Count = 3 Then
            nuevo = If(args(2) = "0", "ROUND(", "TRUNCATE(") & args(0) & ", " & args(1) & ")"
        Else
            nuevo = m.Groups(1).Value & "(" & String.Join(", ", args) & ")"
        End If
        Return sql.Substring(0, m.Index) & nuevo & CambiarFunciones(sql.Substring(i))
    End Function

End Module

''' <summary>One client connection: its TDS messages and its MariaDB connection.</summary>
Public Class Sesion

    Private ReadOnly cliente As TcpClient
    Private ReadOnly red As NetworkStream
    Private ReadOnly mariaDb As String
    Private conexion As MySqlConnection
    Private tamPaquete As Integer = 4096

    Private Shared ReadOnly Unicode As Encoding = Encoding.Unicode
    Private Shared ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(cliente As TcpClient, mariaDb As String)
        Me.cliente = cliente
        Me.red = cliente.GetStream()
        Me.mariaDb = mariaDb
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo As Byte
                Dim datos = LeerMensaje(tipo)
                If datos Is Nothing Then Exit Do
                Select Case tipo
                    Case &H12 : Prelogin()
                    Case &H10 : Login(datos)
                    Case &H1 : Lote(datos)
                    Case &H3 : Rpc(datos)
                    ' Attention is answered at once with a done token, and nothing is cancelled,
                    ' because each request here runs to its end before the next message is read.
                    ' SQL Server stops the running request instead. Message types not listed here,
                    ' such as transaction manager requests, get no reply at all, while SQL Server
                    ' answers them.
                    Case &H6 : Enviar(Done(&HFD, &H20, 0))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If conexion IsNot Nothing Then conexion.Dispose()
            cliente.Close()
        End Try
    End Sub

    ' ---------------------------------------------------------------- packets

    Private Function LeerMensaje(ByRef tipo As Byte) As Byte()
        Dim mensaje As New MemoryStream
        Dim cabecera(7) As Byte
        Do
            If Not LeerExacto(cabecera) Then Return Nothing
            tipo = cabecera(0)
            Dim largo = (CInt(cabecera(2)) << 8) Or cabecera(3)
            Dim cuerpo(largo - 9) As Byte
            If Not LeerExacto(cuerpo) Then Return Nothing
            mensaje.Write(cuerpo, 0, cuerpo.Length)
            If (cabecera(1) And 1) = 1 Then Return mensaje.ToArray()
        Loop
    End Function

    Private Function LeerExacto(buffer As Byte()) As Boolean
        Dim leidos = 0
        Do While leidos < buffer.Length
            Dim n = red.Read(buffer, leidos, buffer.Length - leidos)
            If n = 0 Then Return False
            leidos += n
        Loop
        Return True
    End Function

    Private Sub Enviar(datos As Byte(), Optional tipo As Byte = &H4)
        Dim maximo = tamPaquete - 8
        Dim posicion = 0, numero = 1
        Do
            Dim parte = Math.Min(maximo, datos.Length - posicion)
            Dim paquete(parte + 7) As Byte
            paquete(0) = tipo
            paquete(1) = If(posicion + parte >= datos.Length, CByte(1), CByte(0))
            paquete(2) = CByte((parte + 8) >> 8)
            paquete(3) = CByte((parte + 8) And &HFF)
            ' Bytes 4 and 5 of the header stay zero, where SQL Server puts the session's process
            ' id.
            paquete(6) = CByte(numero And &HFF)
            Buffer.BlockCopy(datos, posicion, paquete, 8, parte)
            red.Write(paquete, 0, paquete.Length)
            posicion += parte
            numero += 1
        Loop While posicion < datos.Length
    End Sub

    ' ---------------------------------------------------------------- login

    Private Sub Prelogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator.
        Dim opciones() As Byte = {0, 1, 2, 3, 4}
        Dim valores()() As Byte = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim w As New MemoryStream
        Dim desplazamiento = opciones.Length * 5 + 1
        For i = 0 To opciones.Length - 1
            w.WriteByte(opciones(i))
            w.WriteByte(CByte(desplazamiento >> 8)) : w.WriteByte(CByte(desplazamiento And &HFF))
            w.WriteByte(0) : w.WriteByte(CByte(valores(i).Length))
            desplazamiento += valores(i).Length
        Next
        w.WriteByte(&HFF)
        For Each v In valores
            w.Write(v, 0, v.Length)
        Next
        Enviar(w.ToArray())
    End Sub

    Private Sub Login(d As Byte())
        Dim texto = Function(pos As Integer) As String
                        Dim desde = BitConverter.ToUInt16(d, pos), largo = BitConverter.ToUInt16(d, pos + 2)
                        Return Unicode.GetString(d, desde, largo * 2)
                    End Function
        Dim usuario = texto(40), baseDatos = texto(68)
        Dim desdeClave = BitConverter.ToUInt16(d, 44), largoClave = BitConverter.ToUInt16(d, 46)
        Dim clave(largoClave * 2 - 1) As Byte
        For i = 0 To clave.Length - 1
            Dim b = d(desdeClave + i) Xor &HA5
            clave(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Dim pedido = BitConverter.ToInt32(d, 8)
        If pedido >= 512 AndAlso pedido <= 32767 Then tamPaquete = pedido

        Dim w As New BinaryWriter(New MemoryStream, Unicode)
        Try
            Dim cadena As New MySqlConnectionStringBuilder(mariaDb)
            cadena.UserID = usuario
            cadena.Password = Unicode.GetString(clave)
            cadena.Database = baseDatos
            cadena.AllowUserVariables = True
            conexion = New MySqlConnection(cadena.ConnectionString)
            conexion.Open()
        Catch ex As Exception
            conexion = Nothing
            ' MariaDB's own message is appended to the usual login-failure text, so the client
            ' learns the reason, which SQL Server does not disclose.
            ErrorTds(w, 18456, "Login failed for user '" & usuario & "'. " & ex.Message, 14)
            w.Write(Done(&HFD, 2, 0))
            Enviar(CType(w.BaseStream, MemoryStream).ToArray())
            Return
        End Try
        EnvChange(w, 1, baseDatos, "master")
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + Intercalacion.Length))
        w.Write(CByte(7)) : w.Write(CByte(Intercalacion.Length)) : w.Write(Intercalacion) : w.Write(CByte(0))
        ' LOGINACK: SQL_TSQL, the client's TDS version (sent high byte first), program name and version.
        Dim programa = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + programa.Length * 2 + 4))
        w.Write(CByte(1)) : w.Write(d(7)) : w.Write(d(6)) : w.Write(d(5)) : w.Write(d(4))
        BVarchar(w, programa)
        w.Write(New Byte() {15, 0, 7, 208})
        EnvChange(w, 4, tamPaquete.ToString(), tamPaquete.ToString())
        w.Write(Done(&HFD, 0, 0))
        Enviar(CType(w.BaseStream, MemoryStream).ToArray())
    End Sub

    ' ---------------------------------------------------------------- requests

    Private Sub Lote(d As Byte())
        Dim cabeceras = BitConverter.ToInt32(d, 0)
        Dim sql = Unicode.GetString(d, cabeceras, d.Length - cabeceras)
        Dim w As New BinaryWriter(New MemoryStream, Unicode)
        Dim cmd As New MySqlCommand(Traducir(sql), conexion)
        Dim filas = Ejecutar(cmd, w, &HFD)
        If filas <> Long.MinValue Then w.Write(Done(&HFD, If(filas >= 0, &H10, 0), Math.Max(filas, 0)))
        Enviar(CType(w.BaseStream, MemoryStream).ToArray())
    End Sub

    Private Sub Rpc(d As Byte())
        Dim r As New BinaryReader(New MemoryStream(d), Unicode)
        r.BaseStream.Position = BitConverter.ToInt32(d, 0)
        Dim largoNombre = r.ReadUInt16()
        Dim nombre As String
        If largoNombre = &HFFFF Then
            nombre = If(r.ReadUInt16() = 10, "sp_executesql", "")
        Else
            nombre = Unicode.GetString(r.ReadBytes(largoNombre * 2))
        End If
        r.ReadUInt16()
        Dim parametros As New List(Of Parametro)
        Do While r.BaseStream.Position < d.Length
            Dim p As New Parametro
            p.Nombre = Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            p.Salida = (r.ReadByte() And 1) = 1
            p.Valor = LeerValor(r, p.Tipo)
            parametros.Add(p)
        Loop

        Dim cmd As MySqlCommand
        If nombre = "sp_executesql" Then
            cmd = New MySqlCommand(Traducir(CStr(parametros(0).Valor)), conexion)
            For Each p In parametros.Skip(2)
                cmd.Parameters.AddWithValue(p.Nombre, p.Valor)
            Next
        Else
            cmd = New MySqlCommand(Regex.Replace(nombre, "^(\[?dbo\]?\.)", "", RegexOptions.IgnoreCase).Trim("["c, "]"c), conexion)
            cmd.CommandType = CommandType.StoredProcedure
            For Each p In parametros
                p.Enlace = cmd.Parameters.AddWithValue(p.Nombre.TrimStart("@"c), p.Valor)
                If p.Salida Then p.Enlace.Direction = If(p.Valor Is DBNull.Value, ParameterDirection.Output, ParameterDirection.InputOutput)
            Next
        End If

        Dim w As New BinaryWriter(New MemoryStream, Unicode)
        Dim filas = Ejecutar(cmd, w, &HFF)
        If filas <> Long.MinValue Then
            ' The return status is always written as zero, whatever the procedure does; SQL Server
            ' sends the procedure's RETURN value here.
            w.Write(CByte(&H79)) : w.Write(0)
            For i = 0 To parametros.Count - 1
                Dim p = parametros(i)
                If Not p.Salida OrElse p.Enlace Is Nothing Then Continue For
                w.Write(CByte(&HAC)) : w.Write(CUShort(i))
                BVarchar(w, If(p.Nombre.StartsWith("@"), p.Nombre, "@" & p.Nombre))
                w.Write(CByte(1)) : w.Write(0) : w.Write(CUShort(1))
                Dim valor = p.Enlace.Value
                Dim tipo = If(valor Is Nothing OrElse valor Is DBNull.Value, p.Tipo, valor.GetType())
                EscribirTipo(w, tipo, 0)
                EscribirValor(w, valor, tipo, 0)
            Next
            w.Write(Done(&HFE, If(filas >= 0, &H10, 0), Math.Max(filas, 0)))
        End If
        Enviar(CType(w.BaseStream, MemoryStream).ToArray())
    End Sub

    ''' <summary>
    ''' Runs the command and writes its result sets, each closed by a done token of the given kind.
    ''' Returns the rows affected, or Long.MinValue after writing MariaDB's error as a TDS error.
    ''' </summary>
    Private Function Ejecutar(cmd As MySqlCommand, w As BinaryWriter, fin As Byte) As Long
        Try
            Using rd = cmd.ExecuteReader()
                Do
                    If rd.FieldCount > 0 Then
                        Dim tipos(rd.FieldCount - 1) As Type
                        Dim escalas(rd.FieldCount - 1) As Integer
                        Dim esquema = rd.GetColumnSchema()
                        w.Write(CByte(&H81)) : w.Write(CUShort(rd.FieldCount))
                        For i = 0 To rd.FieldCount - 1
                            tipos(i) = rd.GetFieldType(i)
                            escalas(i) = If(esquema(i).NumericScale, 0)
                            w.Write(0) : w.Write(CUShort(1))
                            EscribirTipo(w, tipos(i), escalas(i))
                            BVarchar(w, rd.GetName(i))
                        Next
                        Dim cuenta As Long = 0
                        Do While rd.Read()
                            w.Write(CByte(&HD1))
                            For i = 0 To rd.FieldCount - 1
                                EscribirValor(w, rd.GetValue(i), tipos(i), escalas(i))
                            Next
                            cuenta += 1
                        Loop
                        w.Write(Done(fin, &H11, cuenta))
                    End If
                Loop While rd.NextResult()
                Return rd.RecordsAffected
            End Using
        Catch ex As MySqlException
            ' The error number and text are MariaDB's, not SQL Server's, and the severity is
            ' always 16. Code that tests SqlException.Number for SQL Server's numbers will not
            ' match them.
            ErrorTds(w, CInt(ex.Number), ex.Message, 16)
            w.Write(Done(If(fin = &HFF, CByte(&HFE), fin), 2, 0))
            Return Long.MinValue
        End Try
    End Function

    ' ---------------------------------------------------------------- tokens

    Private Shared Function Done(token As Byte, estado As Integer, filas As Long) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        w.Write(token) : w.Write(CUShort(estado)) : w.Write(CUShort(&HC1)) : w.Write(filas)
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    Private Shared Sub ErrorTds(w As BinaryWriter, numero As Integer, mensaje As String, clase As Byte)
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + mensaje.Length * 2 + 1 + 1 + 4))
        w.Write(numero) : w.Write(CByte(1)) : w.Write(clase)
        w.Write(CUShort(mensaje.Length)) : w.Write(Unicode.GetBytes(mensaje))
        w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(1)
    End Sub

    Private Shared Sub EnvChange(w As BinaryWriter, tipo As Byte, nuevo As String, anterior As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(1 + 1 + nuevo.Length * 2 + 1 + anterior.Length * 2))
        w.Write(tipo) : BVarchar(w, nuevo) : BVarchar(w, anterior)
    End Sub

    Private Shared Sub BVarchar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Unicode.GetBytes(s))
    End Sub

    ' ---------------------------------------------------------------- types of results

    Private Shared Function Clase(t As Type) As String
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Boolean : Return "bit"
            Case TypeCode.SByte, TypeCode.Byte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32 : Return "int"
            Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return "bigint"
            Case TypeCode.Decimal : Return "decimal"
            Case TypeCode.Single, TypeCode.Double : Return "float"
            Case TypeCode.DateTime : Return "datetime"
            Case Else : Return "nvarchar"
        End Select
    End Function

    Private Shared Sub EscribirTipo(w As BinaryWriter, t As Type, escala As Integer)
        Select Case Clase(t)
            Case "bit" : w.Write(CByte(&H68)) : w.Write(CByte(1))
            Case "int" : w.Write(CByte(&H26)) : w.Write(CByte(4))
            Case "bigint" : w.Write(CByte(&H26)) : w.Write(CByte(8))
            ' Every decimal column is declared with precision 38 and the scale MariaDB reports,
            ' instead of the column's own precision.
            Case "decimal" : w.Write(CByte(&H6A)) : w.Write(CByte(17)) : w.Write(CByte(38)) : w.Write(CByte(escala))
            Case "float" : w.Write(CByte(&H6D)) : w.Write(CByte(8))
            Case "datetime" : w.Write(CByte(&H6F)) : w.Write(CByte(8))
            ' Every type not listed above goes out as nvarchar(4000) with a fixed collation, where
            ' SQL Server would send the column's own type. This includes text, byte arrays, GUIDs
            ' and times.
            Case Else : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Intercalacion)
        End Select
    End Sub

    Private Shared Sub EscribirValor(w As BinaryWriter, v As Object, t As Type, escala As Integer)
        Dim tipoTds = Clase(t)
        If v Is Nothing OrElse v Is DBNull.Value Then
            If tipoTds = "nvarchar" Then w.Write(CUShort(&HFFFF)) Else w.Write(CByte(0))
            Return
        End If
        Select Case tipoTds
            Case "bit"
                w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
            Case "int"
                w.Write(CByte(4)) : w.Write(Convert.ToInt32(v))
            Case "bigint"
                w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
            Case "decimal"
                Dim n = Convert.ToDecimal(v)
                Dim bytes = New BigInteger(Decimal.Round(Math.Abs(n) * CDec(Math.Pow(10, escala)), 0)).ToByteArray()
                Dim mag(15) As Byte
                Array.Copy(bytes, mag, Math.Min(16, bytes.Length))
                w.Write(CByte(17)) : w.Write(CByte(If(n < 0, 0, 1))) : w.Write(mag)
            Case "float"
                w.Write(CByte(8)) : w.Write(Convert.ToDouble(v))
            Case "datetime"
                Dim f = CDate(v)
                w.Write(CByte(8)) : w.Write(CInt((f.Date - New Date(1900, 1, 1)).TotalDays))
                w.Write(CUInt(Math.Round(f.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Else
                Dim s As String = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                ' Text longer than 4000 characters is cut to 4000, which SQL Server does not do
                ' for an nvarchar(max) column.
                If s.Length > 4000 Then s = s.Substring(0, 4000)
                w.Write(CUShort(s.Length * 2)) : w.Write(Unicode.GetBytes(s))
        End Select
    End Sub

    ' ---------------------------------------------------------------- types of parameters

    ''' <summary>
    ''' Reads one TYPE_INFO and its value, of the types that SqlClient's AddWithValue sends (strings,
    ''' integers, booleans, dates, times, decimals, doubles, nulls); gives the value's type in tipo.
    ''' </summary>
    Private Shared Function LeerValor(r As BinaryReader, ByRef tipo As Type) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6F
                r.ReadByte()
                Dim largo = r.ReadByte()
                tipo = If(t = &H68, GetType(Boolean), If(t = &H6D, GetType(Double), If(t = &H6F, GetType(Date), If(largo = 8, GetType(Long), GetType(Integer)))))
                If largo = 0 Then Return DBNull.Value
                Dim b = r.ReadBytes(largo)
                Select Case t
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(largo = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F : Return FechaTds(BitConverter.ToInt32(b, 0), BitConverter.ToUInt32(b, 4))
                    Case Else
                        Select Case largo
                            Case 1 : Return CInt(b(0))
                            Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                            Case 4 : Return BitConverter.ToInt32(b, 0)
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                End Select
            Case &H6A, &H6C
                r.ReadByte()
                r.ReadByte()
                Dim escala = r.ReadByte()
                tipo = GetType(Decimal)
                Dim largo = r.ReadByte()
                If largo = 0 Then Return DBNull.Value
                Dim signo = r.ReadByte()
                Dim mag = r.ReadBytes(largo - 1)
                Dim n = CDec(New BigInteger(mag.Concat(New Byte() {0}).ToArray())) / CDec(Math.Pow(10, escala))
                Return If(signo = 0, -n, n)
            Case &H29
                Dim escala = r.ReadByte()
                tipo = GetType(String)
                Dim largo = r.ReadByte()
                If largo = 0 Then Return DBNull.Value
                Dim b = r.ReadBytes(largo)
                Dim hora As Long = 0
                For i = largo - 1 To 0 Step -1
                    hora = (hora << 8) Or b(i)
                Next
                ' Time parameters reach MariaDB as hh:mm:ss text, so fractions of a second are
                ' lost; SQL Server keeps them.
                Return TimeSpan.FromTicks(hora * CLng(Math.Pow(10, 7 - escala))).ToString("hh\:mm\:ss")
            Case &HE7, &HEF
                Dim maximo = r.ReadUInt16()
                r.ReadBytes(5)
                tipo = GetType(String)
                If maximo <> &HFFFF Then
                    Dim largo = r.ReadUInt16()
                    Return If(largo = &HFFFF, DBNull.Value, Unicode.GetString(r.ReadBytes(largo)))
                End If
                If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                Dim partes As New MemoryStream
                Do
                    Dim parte = r.ReadInt32()
                    If parte = 0 Then Exit Do
                    partes.Write(r.ReadBytes(parte), 0, parte)
                Loop
                Return Unicode.GetString(partes.ToArray())
            Case Else
                ' Any other parameter type, such as binary or GUID, throws here. Atender then logs
                ' the exception and closes the connection, whereas SQL Server accepts those types.
                Throw New NotSupportedException("Tipo TDS no soportado: " & t.ToString("X2"))
        End Select
    End Function

    Private Shared Function FechaTds(dias As Integer, tercios As UInteger) As Date
        Return New Date(1900, 1, 1).AddDays(dias).AddMilliseconds(Math.Round(tercios / 0.3))
    End Function

    Private Class Parametro
        Public Nombre As String
        Public Salida As Boolean
        Public Valor As Object
        Public Tipo As Type
        Public Enlace As MySqlParameter
    End Class

End Class
