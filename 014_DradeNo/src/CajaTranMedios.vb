' Holds one record's values with no logic. The Int32 and Int16 aliases are the same types as
' Integer and Short.
Option Strict On
Option Explicit On




Public Class CajaTranMedios

    Public Property SecTranMedio As Int32
    Public Property SecTran As Int32
    Public Property MedioPago As Int16
    Public Property VrRecibido As Decimal
    Public Property VrCambio As Decimal
    Public Property VrNeto As Decimal
    Public Property Referencia As String
    Public Property Cantidad As Int32
    Public Property NomMedio As String

End Class
