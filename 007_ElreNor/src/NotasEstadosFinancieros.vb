''' <summary>
''' Carries one note of a financial statement: Estado and Mes, a Codigo, an Encabezado number, a
''' Cuenta, a Descripcion, the note body as an RTF string and a Documento amount. It also holds
''' three more values, EstadoNombre, Valor and EncabezadoLetras. All properties pass straight
''' through to private fields with no checks and no links between them.
''' </summary>
Public Class NotasEstadosFinancieros
    ''' <summary>
    ''' Estado and Mes are Bytes, so each accepts 0 to 255 and defaults to 0. Nothing limits Mes to
    ''' twelve values.
    ''' </summary>
    Private _Estado As Byte
    Private _Mes As Byte
    Private _Codigo As String
    ''' <summary>
    ''' Encabezado (a Byte) and EncabezadoLetras (a String) are separate fields, and setting one
    ''' never updates the other.
    ''' </summary>
    Private _Encabezado As Byte
    Private _Cuenta As String
    Private _Descripcion As String
    ''' <summary>
    ''' NotaRtf is kept as raw text. The class neither parses nor validates the RTF, so any string,
    ''' including Nothing, is stored as given.
    ''' </summary>
    Private _NotaRtf As String
    ''' <summary>
    ''' Documento is typed Decimal, so it defaults to 0 rather than Nothing and keeps no text
    ''' formatting.
    ''' </summary>
    Private _Documento As Decimal

    ''' <summary>
    ''' These three fields are declared apart from the first eight, and their properties omit Me.,
    ''' which makes no difference to behavior. Valor is independent of Documento, and neither is
    ''' derived from the other.
    ''' </summary>
    Private _EstadoNombre As String
    Private _Valor As Decimal
    Private _EncabezadoLetras As String

    ''' <summary>
    ''' Every property here returns its field unchanged and stores whatever value it is given.
    ''' </summary>
    Public Property Estado As Byte
        Get
            Return Me._Estado
        End Get
        Set(value As Byte)
            Me._Estado = value
        End Set
    End Property

    Public Property Mes As Byte
        Get
            Return Me._Mes
        End Get
        Set(value As Byte)
            Me._Mes = value
        End Set
    End Property

    Public Property Codigo As String
        Get
            Return Me._Codigo
        End Get
        Set(value As String)
            Me._Codigo = value
        End Set
    End Property

    Public Property Encabezado As Byte
        Get
            Return Me._Encabezado
        End Get
        Set(value As Byte)
            Me._Encabezado = value
        End Set
    End Property

    Public Property Cuenta As String
        Get
            Return Me._Cuenta
        End Get
        Set(value As String)
            Me._Cuenta = value
        End Set
    End Property

    Public Property Descripcion As String
        Get
            Return Me._Descripcion
        End Get
        Set(value As String)
            Me._Descripcion = value
        End Set
    End Property

    Public Property NotaRtf As String
        Get
            Return Me._NotaRtf
        End Get
        Set(value As String)
            Me._NotaRtf = value
        End Set
    End Property

    Public Property Documento As Decimal
        Get
            Return Me._Documento
        End Get
        Set(value As Decimal)
            Me._Documento = value
        End Set
    End Property

    Public Property EstadoNombre As String
        Get
            Return _EstadoNombre
        End Get
        Set(value As String)
            _EstadoNombre = value
        End Set
    End Property

    Public Property Valor As Decimal
        Get
            Return _Valor
        End Get
        Set(value As Decimal)
            _Valor = value
        End Set
    End Property

    Public Property EncabezadoLetras As String
        Get
            Return _EncabezadoLetras
        End Get
        Set(value As String)
            _EncabezadoLetras = value
        End Set
    End Property
End Class
