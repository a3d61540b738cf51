''' <summary>
''' Valor de un concepto personalizado para un trabajador en una liquidación de nómina.
''' </summary>
Public Class NominaConceptoLiquidacion

    Public Property Id As Integer
    ''' <summary>
    ''' These ids are not linked to ConceptoPersonalizadoObjeto. Nothing here keeps the two in step.
    ''' </summary>
    Public Property Liquidacion As Integer
    Public Property ConceptoPersonalizado As Integer
    Public Property ValorJson As String

    ''' <summary>
    ''' Nombre del concepto personalizado
    ''' </summary>
    Public Property NombreConceptoPersonalizado As String

    ''' <summary>
    ''' Código del concepto personalizado
    ''' </summary>
    Public Property CodigoConceptoPersonalizado As String

    ''' <summary>
    ''' Objeto del concepto personalizado asociado
    ''' </summary>
    Public Property ConceptoPersonalizadoObjeto As NominaConceptoPersonalizado

    ''' <summary>
    ''' Tipo de concepto (Devengado - Deducción) correspondiente al concepto asociado
    ''' </summary>
    Public ReadOnly Property TipoConcepto As String
        Get
            ' If the concept object is not loaded, the type is an empty string rather than
            ' Nothing. Comparing it with a type name then never matches.
            If Not IsNothing(Me.ConceptoPersonalizadoObjeto) Then
                Return Me.ConceptoPersonalizadoObjeto.TipoConcepto
            End If
            Return ""
        End Get
    End Property

End Class
