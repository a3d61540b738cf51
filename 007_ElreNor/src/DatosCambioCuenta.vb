' Carries the parameters of an account change: change type, target account, third party, cost
' center, retention and VAT codes, document, confirmation flag and flags for taking the third
' party or data from the document.
Imports VelraRo
Public Class DatosCambioCuenta

    Public Property TipoCambio As TipoCambioCuenta
    Public Property Cuenta As PlanDeCuentas
    Public Property Tercero As Long
    Public Property UsaTerceroDeDoc As Boolean
    Public Property UsaDatosDeDoc As Boolean
    Public Property CentroCosto As Integer
    Public Property TipoRetencion As Integer
    Public Property ConceptoRetencion As Integer
    Public Property TipoIva As Integer
    Public Property Documento As String
    Public Property Confirma As Boolean
    Public Property CuentaNuevaCodigo As Integer
    Public Property CuentaNuevaNombre As String

End Class
