Imports Newtonsoft.Json

''' <summary>
''' One payment method. Tercero is a Byte here, unlike the String Tercero of FormaPagoDescuento.
''' </summary>
Public Class FormaPago
    Public Property Codigo As Short
    Public Property Nombre As String

    Public Property Cuenta As String

    Public Property Estado As String
    Public Property DiasPago As Short
    Public Property Ventas As Boolean
    Public Property Compras As Boolean
    Public Property Ventas_FP As Boolean
    Public Property Compras_FP As Boolean
    Public Property UsaOtraCuenta As Boolean
    ''' <summary>
    ''' 0=comportamiento normal, 1=es modificable-juridico, 2= es modificable natural, 3=extranjera -60
    ''' </summary>
    Public Property Tercero As Byte
    ''' <summary>
    ''' Posible numero de identificación
    ''' </summary>
    Public Property Identificacion As Long

    ''' <summary>
    ''' indica si es de control oficina o no
    ''' </summary>
    Public Property ControlOficina As Boolean

    ''' <summary>
    ''' Indica las oficinas asignadas
    ''' </summary>
    Public Property OficinasAsignadas As String
    Public Property DIAN_FP As String
    Public Property DIAN_MP As String


    Public Property NombreCuenta As String
    ''' <summary>
    ''' Indica si bloquea o no documentos de cruce que aun tengan saldo pendiente
    ''' </summary>
    Public Property BloqueaDocCruce As Boolean

    ''' <summary>
    ''' Json.NET skips this both ways, so it is never filled from JSON. The initializer keeps it as
    ''' an empty list, never Nothing.
    ''' </summary>
    <JsonIgnore>
    Public Property ListaOficinasDistintaCuenta As List(Of FormaPagoOficina) = New List(Of FormaPagoOficina)
    ''' <summary>
    ''' Retorna un id unico
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property Id As String
        Get
            ' Text form of Codigo, so Codigo 12 gives "12". It is unique only as far as Codigo is.
            Return String.Format("{0}", Codigo)
        End Get
    End Property
End Class
