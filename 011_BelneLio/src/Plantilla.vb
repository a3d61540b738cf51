''' <summary>
''' Plantilla: Se guarda la información de una maquetación que se usará posteriormente para un comprobante en documento
''' </summary>
Public Class Plantilla
    ''' <summary>
    ''' Identificador secuencial
    ''' </summary>
    Public Property Secuencial As Integer

    ''' <summary>
    ''' Nombre
    ''' </summary>
    Public Property Nombre As String
    ''' <summary>
    ''' Tipo de Plantilla
    ''' </summary>
    Public Property Tipo As String
    ''' <summary>
    ''' Texto en Formato Rich Text
    ''' </summary>
    Public Property TextoRTF As String
    ''' <summary>
    ''' Indica si actualmente esta habilitada para manejar imagenes y contraseña
    ''' </summary>
    Public Property Vigente As Boolean
    ''' <summary>
    ''' Marca de agua
    ''' </summary>
    Public Property MarcaAgua As Byte()
    ''' <summary>
    ''' Margenes separados por coma Izq, Sup, Der, Inf
    ''' </summary>
    Public Property Margenes As String
    ''' <summary>
    ''' Margenes como enteros
    ''' </summary>
    Public ReadOnly Property MargenesArray As Integer()
        Get
            ' Null, empty or blank Margenes falls back to 100 on all four sides.
            If Not String.IsNullOrWhiteSpace(Margenes) Then
                ' Each comma-separated part goes through Convert.ToInt32, so "10,20,30,40"
                ' gives {10,20,30,40}. Spaces around digits are accepted, but an empty or
                ' non-numeric part throws FormatException.
                Return Margenes.Split(","c).ToList().ConvertAll(Of Integer)(Function(x) Convert.ToInt32(x)).ToArray()
            Else
                Return "100,100,100,100".Split(","c).ToList().ConvertAll(Of Integer)(Function(x) Convert.ToInt32(x)).ToArray()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Margen izquierdo
    ''' </summary>
    Public ReadOnly Property MargenIzquierdo As Integer
        Get
            ' Needs at least four parts; with fewer, the side getters throw
            ' IndexOutOfRangeException and extra parts are ignored. Every side getter
            ' re-parses the whole string.
            Return MargenesArray(0)
        End Get
    End Property
    ''' <summary>
    ''' Margen superior
    ''' </summary>
    Public ReadOnly Property MargenSuperior As Integer
        Get
            Return MargenesArray(1)
        End Get
    End Property
    ''' <summary>
    ''' Margen Derecho
    ''' </summary>
    Public ReadOnly Property MargenDerecho As Integer
        Get
            Return MargenesArray(2)
        End Get
    End Property
    ''' <summary>
    ''' Margen inferior
    ''' </summary>
    Public ReadOnly Property MargenInferior As Integer
        Get
            Return MargenesArray(3)
        End Get
    End Property
End Class
