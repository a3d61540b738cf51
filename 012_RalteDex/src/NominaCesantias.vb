Option Strict On
Option Explicit On
Option Compare Binary

''' <summary>
''' Modelo de cesantías e intereses de cesantías para una liquidación de nómina.
''' </summary>
Public Class NominaCesantias

    ''' <summary>
    ''' Identificador único del registro
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' Identificador de la liquidación a la que pertenece este registro
    ''' </summary>
    Public Property Liquidacion As Integer

    ''' <summary>
    ''' Valor de las cesantías a desembolsar
    ''' </summary>
    Public Property ValorPago As Decimal

    ''' <summary>
    ''' Porcentaje aplicado sobre la base de liquidación para calcular las cesantías
    ''' </summary>
    Public Property Porcentaje As Decimal

    ''' <summary>
    ''' Valor correspondiente a los intereses sobre las cesantías liquidadas
    ''' </summary>
    Public Property ValorPagoIntereses As Decimal

    ''' <summary>
    ''' Indica si el valor de las cesantías se suma al total del valor a pagar en la liquidación
    ''' </summary>
    Public Property SumarCesantiasValorTotal As Boolean

    ''' <summary>
    ''' Indica si el valor de los intereses de cesantías se suma al total del valor a pagar en la liquidación
    ''' </summary>
    Public Property SumarInteresCesantiasValorTotal As Boolean

    ''' <summary>
    ''' Indica si las cesantías se consignan al fondo de cesantías del empleado
    ''' </summary>
    Public Property ConsignadaAlFondo As Boolean

End Class
