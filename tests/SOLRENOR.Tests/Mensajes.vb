Imports System.Diagnostics

''' <summary>
''' The site's MsgBoxes show on the server's Xvfb display (DISPLAY :99) and hold the request until
''' answered: this runs a request and answers each box named SOLRENOR with Return, through xdotool.
''' </summary>
Public Module Mensajes

    Public Function ConMensajes(peticion As Action) As Integer
        Dim tarea = Task.Run(peticion)
        Dim respondidos = 0
        Do Until tarea.Wait(300)
            Dim ventana = Xdotool("search --onlyvisible --name ^SOLRENOR$")
            If ventana <> "" Then
                Xdotool("key --window " & ventana.Split(ControlChars.Lf)(0) & " Return")
                respondidos += 1
                Do While Xdotool("search --onlyvisible --name ^SOLRENOR$") <> ""
                    Threading.Thread.Sleep(100)
                Loop
            End If
        Loop
        tarea.Wait()
        Return respondidos
    End Function

    Private Function Xdotool(argumentos As String) As String
        Return Ejecutar("xdotool", argumentos)
    End Function

    ''' <summary>Runs a program on the server's display, with the given input; gives its output.</summary>
    Public Function Ejecutar(programa As String, argumentos As String, Optional entrada As String = "") As String
        Dim info As New ProcessStartInfo(programa, argumentos) With {.RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.Environment("DISPLAY") = ":99"
        Using p = Process.Start(info)
            p.StandardInput.Write(entrada)
            p.StandardInput.Close()
            Dim salida = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return salida.Trim()
        End Using
    End Function

End Module
