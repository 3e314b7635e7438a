''' <summary>
''' A calling program: logs one error through each SaveError overload and shows a clsParametros.
''' Its first argument, when given, is the folder the logs go to.
''' </summary>
Module Ejemplo

    Sub Main(ByVal args() As String)
        If args.Length > 0 Then
            ArchivosErrolog = args(0) & "\"
        End If

        ' This overload creates the folder, so it goes first.
        Errores.SaveError("Ejemplo", "clsClientes", "Guardar", "Error", "False", "27",
                          New InvalidOperationException("No se pudo guardar el cliente"),
                          "UPDATE clientes SET nombre = 'Ana' WHERE id = 1")
        Errores.SaveError("frmClientes", "modClientes", 5, "Acceso denegado", "42")

        Dim parametros As New Errores.clsParametros(2, 10, False, "C:\datos\clientes.xlsx", 1)
        Console.WriteLine("columna={0} fila={1} pequeño={2} ruta={3} id={4}",
                          parametros.columna, parametros.fila, parametros.pequeño, parametros.ruta, parametros.id)
        Console.WriteLine("Logs en: " & ArchivosErrolog)
    End Sub

End Module
