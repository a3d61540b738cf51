Option Strict On
Option Explicit On
Option Compare Binary

''' <summary>
''' Modelo de bonificación dentro de una liquidación de nómina.
''' </summary>
Public Class NominaBonificacion

    ''' <summary>
    ''' Identificador único de la bonificación
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' Identificador de la liquidación a la que pertenece la bonificación
    ''' </summary>
    Public Property Liquidacion As Integer

    ''' <summary>
    ''' Identificador del empleado beneficiario de la bonificación
    ''' </summary>
    Public Property Empleado As Long

    ''' <summary>
    ''' Valor de la bonificación constitutiva de salario
    ''' </summary>
    Public Property BonificacionS As Decimal

    ''' <summary>
    ''' Valor de la bonificación no constitutiva de salario
    ''' </summary>
    Public Property BonificacionNS As Decimal

End Class
