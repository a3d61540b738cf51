''' <summary>
''' Format of a third-party information report, linked to its version through SecuencialVersion.
''' CodigoFormato is a String here, as in ExogenaConceptoFormato.Formato, while
''' ExogenaColumnas.CodigoFormato is an Integer, so comparing them means converting one side.
''' The _CM fields hold the third party reported for cuantias menores.
''' </summary>
Public Class ExogenaFormato
    ''' <summary>
    ''' Identificador Secuencial del formato
    ''' </summary>
    Public Property Secuencial As Integer
    ''' <summary>
    ''' Codigo del formato Exogena
    ''' </summary>
    Public Property CodigoFormato As String
    ''' <summary>
    ''' Nombre o descripcion del formato Exogena
    ''' </summary>
    Public Property NombreFormato As String
    ''' <summary>
    ''' Relaciona en el formato cuales  columnas manejan conceptos
    ''' </summary>
    Public Property ManejaConceptos As Boolean
    ''' <summary>
    ''' Indica si maneja el formato montos minimo
    ''' </summary>
    Public Property ManejaMontoMinimo As Boolean
    ''' <summary>
    ''' Monto minimo para operaciones
    ''' </summary>
    Public Property MontoMinimo As Decimal
    ''' <summary>
    ''' Identifica si presenta informacion de cuantias menores
    ''' </summary>
    Public Property InformaCuantiasMenores As Boolean
    ''' <summary>
    ''' Nit para cuantias menores
    ''' </summary>
    Public Property Nit_CM As String
    ''' <summary>
    ''' Tipo de documento de identidad para cuantias menores
    ''' </summary>
    Public Property Tdoc_CM As String
    ''' <summary>
    ''' Nombre o razon social para cuantias menores
    ''' </summary>
    Public Property RazonSocial_CM As String
    ''' <summary>
    ''' Direccion para cuantias menores
    ''' </summary>
    Public Property Direccion_CM As String
    ''' <summary>
    ''' Identificador Secuencial de la version del formato
    ''' </summary>
    Public Property SecuencialVersion As Integer
End Class
