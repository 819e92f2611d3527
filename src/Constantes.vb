''' <summary>
''' Holds app-wide values: the connection string, read once from the configuration entry named
''' Conexion when the module is first used; airline names with two-letter aliases; dialog texts for
''' report generation; Amex report kinds with their names; and session key names.
''' </summary>
Public Module Constantes
    Public ReadOnly _str_Conexion As String = ConfigurationManager.ConnectionStrings("Conexion").ConnectionString

    Public Const _Cons_str_Ravsa As String = "RUTAS AEREAS DE VENEZUELA RAV, S. A."
    Public Const _Cons_str_Rutaca As String = "RUTAS AEREAS C. A."
    Public Const _Cons_str_Aeropostal As String = "AEROPOSTAL ALAS DE VENEZUELA, C.A."

    Public Const _Cons_Alias_Ravsa As String = "AW"
    Public Const _Cons_Alias_Rutaca As String = "SR"
    Public Const _Cons_Alias_Aeropostal As String = "VH"

    Public Const _Cons_str_GenRpt As String = "Generación de Reporte"
    Public Const _Cons_str_Confirm As String = "Esta segur@ de generar el reporte?"

    Public Enum Rpt_Amex
        Invoice = 1
        Flyrs = 2
    End Enum
    ''' <summary>
    ''' These strings match the Rpt_Amex member names.
    ''' </summary>
    Public Const _Cons_RptAmex_Invoice As String = "Invoice"
    Public Const _Cons_RptAmex_Flyrs As String = "Flyrs"

    ' Variables de Sesión

    Public Const _Sess_ceduser As String = "_Sess_ceduser"
    Public Const _Sess_nombuser As String = "_Sess_nombuser"
    Public Const _Sess_roluser As String = "_Sess_roluser"

End Module
