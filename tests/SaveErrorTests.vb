''' <summary>
''' ArchivosErrolog is one shared field, so every SaveError test stays in this class, which xunit
''' runs one test after another. Each test logs to a temporary folder of its own.
''' </summary>
Public Class SaveErrorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh, randomly named folder under the temp path, since xunit builds a new
    ''' instance per test. The constructor does not create the folder.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        ' Adds the trailing backslash to keep the rule that ArchivosErrolog ends in the path
        ' separator.
        ArchivosErrolog = carpeta & "\"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The check is needed because the folder exists only once a test or SaveError has created
        ' it. The delete is recursive, so every log inside goes with it.
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
    End Sub

    Private Function Leer(ByVal nombre As String) As String
        Return File.ReadAllText(Path.Combine(carpeta, nombre))
    End Function

    ' The lines as the log writes them, one after another.
    Private Shared Function Lineas(ByVal ParamArray texto() As String) As String
        ' Joining with Environment.NewLine makes Contains require these lines to be consecutive
        ' and in this order.
        Return String.Join(Environment.NewLine, texto)
    End Function

    Private Shared Function Entradas(ByVal log As String) As Integer
        ' Each entry begins with "Fecha:", so n entries split into n+1 pieces. For example, two
        ' entries give three pieces, counted as 2.
        Return log.Split({"Fecha:"}, StringSplitOptions.None).Length - 1
    End Function

    <Fact>
    Public Sub FormAndModuleEntriesAreAppendedToBothLogs()
        ' The form and module overload does not create the folder, so the test creates it first.
        Directory.CreateDirectory(carpeta)

        SaveError("frmClientes", "modDatos", 5, "Acceso denegado", "120")
        SaveError("frmPedidos", "modDatos", 91, "Objeto no establecido", "48")

        ' Both entries must reach the shared Error.log as well as the log named after the module.
        For Each log As String In {Leer("Error.log"), Leer("modDatos.log")}
            Assert.Equal(2, Entradas(log))
            Assert.Contains(Lineas("Forma:frmClientes", "Modulo:modDatos", "Num:5", "Line:120",
                                   "Detalle:Acceso denegado"), log)
            Assert.Contains(Lineas("Forma:frmPedidos", "Modulo:modDatos", "Num:91", "Line:48",
                                   "Detalle:Objeto no establecido"), log)
        Next
    End Sub

    <Fact>
    Public Sub ProjectEntryCreatesTheFolderAndHidesThePasswords()
        ' There is no CreateDirectory here, because this overload must create the folder itself.
        ' Every pwd value in the SQL must be written as ***.
        SaveError("Ventas", "clsFactura", "Guardar", "Error", "False", "33",
                  New InvalidOperationException("Sin conexión"),
                  "UPDATE t SET a=1 -- pwd=<DB_PASSWORD_1>;pwd2=<DB_PASSWORD_2>")

        For Each log As String In {Leer("Error.log"), Leer("Ventas_clsFactura.log")}
            Assert.Equal(1, Entradas(log))
            Assert.Contains(Lineas("Proyecto:Ventas", "Clase:clsFactura", "Sub:Guardar", "Tipo:Error",
                                   "Retorno:False", "Linea:33", "Detalle:Sin conexión",
                                   "SQL:UPDATE t SET a=1 -- pwd=***;pwd2=***", "---"), log)
        Next
    End Sub

    <Fact>
    Public Sub ProjectEntryWithoutExceptionOrSqlLeavesOutThoseLines()
        ' With Nothing as the exception and the SQL argument left out, the entry runs straight
        ' from Linea to the "---" separator.
        SaveError("Ventas", "clsFactura", "Guardar", "Aviso", "True", "10", Nothing)

        Dim log As String = Leer("Ventas_clsFactura.log")
        Assert.Contains(Lineas("Linea:10", "---"), log)
        Assert.DoesNotContain("Detalle:", log)
        Assert.DoesNotContain("SQL:", log)
    End Sub

    <Fact>
    Public Sub LogsOverTheSizeLimitAreDeletedBeforeWriting()
        Directory.CreateDirectory(carpeta)
        ' The padding makes each file larger than the size limit. If SaveError appended without
        ' deleting, the log would start with x and StartsWith would fail.
        Dim relleno As New String("x"c, 1024001)
        For Each nombre As String In {"Error.log", "modDatos.log", "Ventas_clsFactura.log"}
            File.WriteAllText(Path.Combine(carpeta, nombre), relleno)
        Next

        SaveError("frmClientes", "modDatos", 5, "Acceso denegado", "120")
        SaveError("Ventas", "clsFactura", "Guardar", "Error", "False", "33", Nothing)

        For Each log As String In {Leer("modDatos.log"), Leer("Ventas_clsFactura.log")}
            Assert.StartsWith("Fecha:", log)
            Assert.Equal(1, Entradas(log))
        Next
        ' Error.log receives both calls, so the test checks only that the padding is gone and the
        ' first entry is present.
        Dim errores As String = Leer("Error.log")
        Assert.StartsWith("Fecha:", errores)
        Assert.Contains("Forma:frmClientes", errores)
    End Sub

End Class
