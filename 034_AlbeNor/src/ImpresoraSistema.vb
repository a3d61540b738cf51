''' <summary>
''' Holds only a printer name, with no behavior of its own.
''' </summary>
Public Class ImpresoraSistema
    Property Nombre As String
End Class
