''' <summary>
''' One tax line on a document. ValorImp is stored, not derived, so callers must keep it consistent
''' with ValorBase and Porcentaje.
''' </summary>
Public Class ImpuestosDocumento
    ''' <summary>
    ''' Contiene el nombre del impuesto tipo registro 3
    ''' </summary>
    Public Property Nombre As String

    ''' <summary>
    ''' Contiene la clase de impuesto tipo registro 3
    ''' </summary>
    Public Property Clase As String

    ''' <summary>
    ''' Contiene el porcentaje del impuesto
    ''' </summary>
    Public Property Porcentaje As Decimal

    ''' <summary>
    ''' Contiene el si es iva o no iva 
    ''' </summary>
    Public Property Tipo As String

    ''' <summary>
    ''' Contien el valor de la base inicial
    ''' </summary>
    Public Property ValorBase As Decimal

    ''' <summary>
    ''' Contiene el valor calculado del impuesto
    ''' </summary>
    Public Property ValorImp As Decimal
End Class
