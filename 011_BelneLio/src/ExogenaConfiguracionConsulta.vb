''' <summary>
''' Flat row shapes used to read exogenous-information setup and results. A configuration row ties a
''' concept and column to an account range, a calculation form and include or exclude filters; a
''' format row describes a format within a version, with its concept, minimum-amount and
''' smaller-amounts settings; a result row carries a total per format, code and account. Codes
''' travel beside their display names, so both must be filled when a row is built.
''' </summary>
Public Class ExogenaConfiguracionConsulta
    Public Property CodigoConfiguracion As Integer
    Public Property Concepto As Integer
    Public Property NombreConcepto As String
    Public Property SecuencialColumna As Integer
    Public Property NumeroColumna As Integer
    Public Property NombreColumna As String
    Public Property CuentaDesde As String
    Public Property CuentaHasta As String
    Public Property FormaCalculo As Integer
    Public Property NombreFormaCalculo As String
    ''' <summary>
    ''' UnSoloNit and NitUnico are separate properties; nothing here keeps them consistent, so
    ''' whoever fills the row sets both.
    ''' </summary>
    Public Property UnSoloNit As Boolean
    Public Property NitUnico As String
    Public Property Incluye As String
    Public Property Excluye As String
End Class
Public Class ExogenaFormatoPorVersionConsulta
    Public Property Secuencial As Integer
    Public Property CodigoFormato As String
    Public Property NombreFormato As String
    Public Property ManejaConceptos As Boolean
    Public Property ManejaMontoMinimo As Boolean
    Public Property InformaCuantiasMenores As Boolean
    ''' <summary>
    ''' The Texto strings sit beside their Boolean flags for display and are not derived from them
    ''' here, so each pair must be set together.
    ''' </summary>
    Public Property ManejaConceptosTexto As String
    Public Property ManejaMontoMinimoTexto As String
    Public Property MontoMinimo As Decimal
    Public Property InformaCuantiasMenoresTexto As String
    Public Property Nit_CM As String
    Public Property Tdoc_CM As String
    Public Property RazonSocial_CM As String
    Public Property Direccion_CM As String
    Public Property SecVersion As Integer
    Public Property DesVersion As String
    ''' <summary>
    ''' AñoVerion keeps this spelling; renaming it changes the public member name that any code
    ''' reading it binds to.
    ''' </summary>
    Public Property AñoVerion As String
End Class
Public Class ExogenaResultadoInformacionConsulta
    Public Property Formato As String
    Public Property CodExogena As Integer
    Public Property Cuenta As String
    Public Property NombreCuenta As String
    Public Property Total As Decimal
End Class
