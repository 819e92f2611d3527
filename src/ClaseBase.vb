''' <summary>
''' Plain data classes that share Id and Nombre from ClaseBase; each subclass constructor copies its
''' arguments into properties without validating them. Id has no declared type, so it is Object and
''' holds whatever the subclasses assign, here an Integer. Optional parameters defaulting to Nothing
''' arrive as their type's default: Nothing for String and Object, False for Boolean and zero for
''' Integer.
''' </summary>
Public Class ClaseBase
    Public Property Id
    Public Property Nombre As Object
End Class

Public Class Semanas
    Inherits ClaseBase
    Public Property Cod_BSP_Semana As String
    Public Property Mes As String
    Public Property Desde As String
    Public Property Hasta As String
    Public Property Disponible As String
    Public Property Fecha_Pago As String
    Public Property Status_File As Boolean
    Public Property Status_Year As Boolean
    ''' <summary>
    ''' Only Cod_BSP_Semana is required, and the date-like fields are held as strings, so no format
    ''' is checked.
    ''' </summary>
    Public Sub New(Cod_BSP_Semana As String, Optional Mes As String = Nothing, Optional Desde As String = Nothing, Optional Hasta As String = Nothing, Optional Disponible As String = Nothing, Optional Fecha_Pago As String = Nothing, Optional Status_File As Boolean = Nothing, Optional Status_Year As Boolean = Nothing)
        Me.Cod_BSP_Semana = Cod_BSP_Semana
        Me.Mes = Mes
        Me.Desde = Desde
        Me.Hasta = Hasta
        Me.Disponible = Disponible
        Me.Fecha_Pago = Fecha_Pago
        Me.Status_File = Status_File
        Me.Status_Year = Status_Year
    End Sub
End Class
Public Class Iata
    Inherits ClaseBase
    ''' <summary>
    ''' Sets only the two base properties.
    ''' </summary>
    Public Sub New(Id As Integer, Optional nombre As Object = Nothing)
        Me.Id = Id
        Me.Nombre = nombre
    End Sub
End Class
Public Class Rol
    Inherits ClaseBase

    Public Property dt_FechaNew As DateTime
    Public Property dt_Update As DateTime
    Public Property bit_borrado As Boolean
    Public Property bit_Activo As Boolean
    ''' <summary>
    ''' DateTime parameters defaulting to Nothing arrive as DateTime.MinValue, and Booleans arrive
    ''' as False.
    ''' </summary>
    Public Sub New(Id As Integer, Optional nombre As Object = Nothing, Optional dt_FechaNew As DateTime = Nothing, Optional dt_Update As DateTime = Nothing, Optional bit_borrado As Boolean = Nothing, Optional bit_Activo As Boolean = Nothing)
        Me.Id = Id
        Me.Nombre = nombre
        Me.dt_FechaNew = dt_FechaNew
        Me.dt_Update = dt_Update
        Me.bit_borrado = bit_borrado
        Me.bit_Activo = bit_Activo
    End Sub
End Class
Public Class User
    Inherits ClaseBase

    Public Property str_user As String
    Public Property str_nombre As String
    Public Property str_correo As String
    Public Property int_rol As Integer
    Public Property str_rol As String
    Public Property dt_fecha As DateTime
    Public Property bit_borrado As Boolean
    Public Property bit_activo As Boolean
    Public Property int_cedula As Integer


    ''' <summary>
    ''' The String parameter Nombre is stored in the Object property, id_rol is stored in int_rol,
    ''' and str_user is never set here, so it stays Nothing.
    ''' </summary>
    Public Sub New(Id As Integer, Optional Nombre As String = Nothing, Optional str_nombre As String = Nothing, Optional str_correo As String = Nothing, Optional id_rol As Integer = Nothing, Optional str_rol As String = Nothing, Optional dt_fecha As DateTime = Nothing, Optional bit_borrado As Boolean = Nothing, Optional bit_activo As Boolean = Nothing, Optional int_cedula As Integer = Nothing)
        Me.Id = Id
        Me.Nombre = Nombre
        Me.str_nombre = str_nombre
        Me.str_correo = str_correo
        Me.int_rol = id_rol
        Me.str_rol = str_rol
        Me.dt_fecha = dt_fecha
        Me.bit_borrado = bit_borrado
        Me.bit_activo = bit_activo
        Me.int_cedula = int_cedula
    End Sub

End Class
