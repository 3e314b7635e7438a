''' <summary>
''' Checks that clsParametros keeps each constructor argument unchanged. The id of 9000000000 is
''' above Integer.MaxValue, so it must survive as a Long.
''' </summary>
Public Class clsParametrosTests

    <Fact>
    Public Sub ConstructorKeepsEachValueInItsProperty()
        Dim parametros As New clsParametros(3, 7, True, "C:\hojas\libro.xlsx", 9000000000L)

        Assert.Equal(3, parametros.columna)
        Assert.Equal(7, parametros.fila)
        Assert.True(parametros.pequeño)
        Assert.Equal("C:\hojas\libro.xlsx", parametros.ruta)
        Assert.Equal(9000000000L, parametros.id)
    End Sub

End Class
