' Holds one record's values with no logic. Its Byte properties accept only 0 through 255 and
' default to 0.
Option Strict On
Option Explicit On



Public Class CajaMedioPagoRef

    Public Property MedioPago As Short

    Public Property CodRef As Byte

    Public Property DatoSolicita As String

    Public Property TipoDato As Byte

    Public Property MensajeACajero As String

    Public Property Obligatorio As Boolean


End Class
