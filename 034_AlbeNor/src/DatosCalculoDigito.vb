Option Strict Off
Option Explicit On

Public Class DatosCalculoDigito
    ''' <summary>
    ''' Plain data pair with no behavior; both values default to zero.
    ''' </summary>
    Public Property Factor As Int32
    Public Property DigitoNit As Int32
End Class
