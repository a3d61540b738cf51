' Plain data holder for a retention concept lookup, carrying codes, account, percentage, minimum
' base and flags, plus two lists of related tax objects.
Imports ElreNor

Public Class ConsultaConceptoRetencion
    Property Codigo As Integer
    Property Nombre As String
    Property Tipo As String
    Property Cuenta As String
    Property Concepto As Integer
    Property TipoR As Integer
    Property SecConcepto As Integer
    Property NomConcepto As String
    Property UsaTablaImpuesto As Boolean
    Property Porcentaje As Decimal
    Property BaseMinima As Decimal
    Property TipoImpuesto As String
    Property Aplica As Short
    Property ObligadoDeclarar As String
    Property TipoPersona As String
    Property Grupo As Integer

    ''' <summary>
    ''' The constructor creates both lists empty, so a new instance never exposes Nothing for them
    ''' and callers can add items directly.
    ''' </summary>
    Public Sub New()
        ImpuestoMunicipioObjeto = New List(Of ImpuestoMunicipio)
        ImpuestoOtrosObjeto = New List(Of ImpuestoOtros)
    End Sub
    Public Property ImpuestoMunicipioObjeto As List(Of ImpuestoMunicipio)
    Public Property ImpuestoOtrosObjeto As List(Of ImpuestoOtros)
End Class
