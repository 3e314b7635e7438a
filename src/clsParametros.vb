''' <summary>
''' Stores a column, a row, a flag, a path and a Long id as get/set properties over private fields,
''' with no validation.
''' </summary>
Public Class clsParametros
    Private _ruta As String
    Private _columna As Integer
    Private _fila As Integer
    Private _pequeño As Boolean
    Private _id As Long

    Public Property pequeño() As Boolean
        Get
            Return _pequeño
        End Get
        Set(ByVal Value As Boolean)
            _pequeño = Value
        End Set
    End Property
    Property columna() As Integer
        Get
            Return _columna
        End Get
        Set(ByVal Value As Integer)
            _columna = Value
        End Set
    End Property
    Property fila() As Integer
        Get
            Return _fila
        End Get
        Set(ByVal Value As Integer)
            _fila = Value
        End Set
    End Property
    Property ruta() As String
        Get
            Return _ruta
        End Get
        Set(ByVal Value As String)
            _ruta = Value
        End Set
    End Property
    Property id() As Long
        Get
            Return _id
        End Get
        Set(ByVal Value As Long)
            _id = Value
        End Set
    End Property
    Sub New(ByVal Columna As Integer, ByVal Fila As Integer, ByVal Pequeño As Boolean, ByVal Ruta As String, _
    ByVal Id As Long)
        ' Visual Basic ignores case, so each parameter hides the property of the same name, and Me
        ' is needed to reach the property; each value still passes through its setter.
        Me.columna = Columna
        Me.fila = Fila
        Me.pequeño = Pequeño
        Me.ruta = Ruta
        Me.id = Id
    End Sub

End Class
