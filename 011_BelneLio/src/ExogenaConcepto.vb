''' <summary>
''' Relación de codigo y nombre del concepto Exogena
''' </summary>
Public Class ExogenaConcepto
    ''' <summary>
    ''' Identificador del concepto
    ''' </summary>
    Public Property Concepto As Integer
    ''' <summary>
    ''' Nombre del concepto
    ''' </summary>
    Public Property NombreConcepto As String
End Class
