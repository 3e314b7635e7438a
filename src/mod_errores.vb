' Records errors as plain-text log entries in the folder that ArchivosErrolog names. Each
' SaveError overload builds one entry in a StringBuilder, made of a timestamp, labelled lines and
' a dashed separator. It then appends that entry to an Error.log file and to a second log named
' from its arguments. Before writing, a log larger than 1,024,000 bytes is deleted, so the log
' starts over rather than being rotated.
Imports System.IO
Imports Variables

Public Module mod_errores


    ''' <summary>
    ''' Appends one entry to Error.log and to a log named after NomMod, both in the folder that
    ''' ArchivosErrolog names.
    ''' </summary>
    Public Sub SaveError(ByVal NomForm As String, ByVal NomMod As String, ByVal ErrorNum As Long, _
    ByVal ErrorDes As String, ByVal ErrorLinea As String)

        ' This overload does not create the folder, so StreamWriter throws
        ' DirectoryNotFoundException if the folder is missing.
        Dim ruta As String = ArchivosErrolog

        Dim fiEntrada As System.IO.FileInfo

        If System.IO.File.Exists(ruta & "\Error.log") = True Then
            fiEntrada = My.Computer.FileSystem.GetFileInfo(ruta & "\Error.log")
            ' The size check runs before the append, so a log can grow slightly past the limit.
            ' For example, a 1,023,900-byte file still gets the new entry and is removed on the
            ' next call.
            If fiEntrada.Length > 1024000 Then
                System.IO.File.Delete(ruta & "\Error.log")
            End If
        End If

        If System.IO.File.Exists(ruta & "\" & NomMod & ".log") = True Then
            fiEntrada = My.Computer.FileSystem.GetFileInfo(ruta & "\" & NomMod & ".log")
            If fiEntrada.Length > 1024000 Then
                System.IO.File.Delete(ruta & "\" & NomMod & ".log")
            End If
        End If


        ' The entry is built once, so both logs receive the same text.
        Dim registro As New System.Text.StringBuilder

        ' Now is turned into text with the current culture's date format, so the format varies
        ' with machine settings.
        registro.AppendLine("Fecha:" & Now)
        registro.AppendLine("Forma:" & NomForm)
        registro.AppendLine("Modulo:" & NomMod)
        registro.AppendLine("Num:" & ErrorNum)
        registro.AppendLine("Line:" & ErrorLinea)
        registro.AppendLine("Detalle:" & ErrorDes)
        registro.AppendLine("------------------------------------")
        registro.AppendLine()
        ' Append mode creates the file if it is absent. Using closes the first file before the
        ' second is opened.
        Using escribir As New StreamWriter(ruta & "\Error.log", True)
            escribir.Write(registro.ToString)
        End Using

        Using escribir As New StreamWriter(ruta & "\" & NomMod & ".log", True)
            escribir.Write(registro.ToString)
        End Using
    End Sub


    ''' <summary>
    ''' This overload takes caller context and an optional exception and SQL text, and writes them
    ''' to Error.log and to a log named Proyecto_Clase.
    ''' </summary>
    Public Sub SaveError(ByVal Proyecto As String, ByVal Clase As String, ByVal SubOFuncion As String, _
    ByVal Tipo As String, ByVal Retorno As String, ByVal Linea As String, ByVal Ex As Exception, _
    Optional ByVal SQL As String = "")
        Dim ruta As String = ArchivosErrolog
        ' The folder is created here, so a first run on a new machine does not fail.
        If System.IO.Directory.Exists(ruta) = False Then
            System.IO.Directory.CreateDirectory(ruta)
        End If

        Dim fiEntrada As System.IO.FileInfo

        If System.IO.File.Exists(ruta & "\Error.log") = True Then
            fiEntrada = My.Computer.FileSystem.GetFileInfo(ruta & "\Error.log")
            If fiEntrada.Length > 1024000 Then
                System.IO.File.Delete(ruta & "\Error.log")
            End If
        End If

        If System.IO.File.Exists(ruta & "\" & Proyecto & "_" & Clase & ".log") = True Then
            fiEntrada = My.Computer.FileSystem.GetFileInfo(ruta & "\" & Proyecto & "_" & Clase & ".log")
            If fiEntrada.Length > 1024000 Then
                System.IO.File.Delete(ruta & "\" & Proyecto & "_" & Clase & ".log")
            End If
        End If

        Dim registro As New System.Text.StringBuilder

        registro.AppendLine("Fecha:" & Now)
        registro.AppendLine("Proyecto:" & Proyecto)
        registro.AppendLine("Clase:" & Clase)
        registro.AppendLine("Sub:" & SubOFuncion)
        registro.AppendLine("Tipo:" & Tipo)
        registro.AppendLine("Retorno:" & Retorno)
        registro.AppendLine("Linea:" & Linea)
        ' Ex may be Nothing, and then the Detalle line is left out.
        If Ex IsNot Nothing Then
            registro.AppendLine("Detalle:" & Ex.Message)
        End If
        ' An empty SQL string, which is the default, omits the SQL line. Otherwise two fixed
        ' substrings are masked with asterisks before the text is logged.
        If SQL <> "" Then
            SQL = SQL.Replace("<DB_PASSWORD_1>", "***")
            SQL = SQL.Replace("<DB_PASSWORD_2>", "***")
            registro.AppendLine("SQL:" & SQL)
        End If

        registro.AppendLine("------------------------------------")
        registro.AppendLine()
        Using escribir As New StreamWriter(ruta & "Error.log", True)
            escribir.Write(registro.ToString)
        End Using

        ' The file name joins Proyecto and Clase with an underscore, so each class gets its own
        ' log.
        Using escribir As New StreamWriter(ruta & Proyecto & "_" & Clase & ".log", True)
            escribir.Write(registro.ToString)
        End Using
    End Sub

End Module
