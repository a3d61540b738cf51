Option Strict On
Option Explicit On
Option Compare Binary

''' <summary>
''' Modelo de adelanto (anticipo) de nómina dentro de una liquidación de nómina.
''' </summary>
Public Class NominaAnticipo

    ''' <summary>
    ''' Identificador único del anticipo
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' Identificador de la liquidación a la que pertenece el anticipo
    ''' </summary>
    Public Property Liquidacion As Integer

    ''' <summary>
    ''' Identificador del empleado beneficiario del anticipo
    ''' </summary>
    Public Property Empleado As Long

    ''' <summary>
    ''' Texto descriptivo del anticipo
    ''' </summary>
    Public Property Descripcion As String

    ''' <summary>
    ''' Valor a descontar en la liquidación
    ''' </summary>
    Public Property ValorDescuento As Decimal

End Class
