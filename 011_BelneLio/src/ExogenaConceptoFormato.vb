''' <summary>
''' Conceptos y Formatos configurados para exogena
''' </summary>
Public Class ExogenaConceptoFormato
    ''' <summary>
    ''' Codigo del Formato
    ''' </summary>
    Public Property Formato As String
    ''' <summary>
    ''' Identificador del Concepto del formato
    ''' </summary>
    Public Property Concepto As Integer
End Class
