Imports System.Diagnostics

''' <summary>Runs the programs that the tests read the server with (mariadb).</summary>
Public Module Programas

    ''' <summary>Runs a program with the given input; gives its output.</summary>
    Public Function Ejecutar(programa As String, argumentos As String, Optional entrada As String = "") As String
        Dim info As New ProcessStartInfo(programa, argumentos) With {.RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(info)
            p.StandardInput.Write(entrada)
            p.StandardInput.Close()
            Dim salida = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return salida.Trim()
        End Using
    End Function

End Module
