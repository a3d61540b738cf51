''' <summary>
''' Holds one record's values as mutable auto-implemented properties with no methods, so callers
''' read and write each property directly and nothing validates, converts or links the values. Until
''' assigned, the String properties and the Logo byte array are Nothing, the DateTime properties
''' equal DateTime.MinValue, the Boolean flags are False and the numeric properties are zero, so
''' code reading a partly filled instance has to handle those defaults itself. Each property is
''' stored independently, so related values such as Nit and Dv are not kept consistent with each
''' other.
''' </summary>
Public Class EmpresaPeldenix
    Public Property NumEmpresa As Integer
    Public Property NomEmpresa As String
    Public Property Sigla As String
    Public Property Estado As String
    Public Property TipoId As String
    Public Property Nit As Decimal
    Public Property Dv As Byte
    Public Property FechaInicioOp As DateTime
    Public Property AñoUltimaOp As Short
    Public Property RutaEmpresa As String
    Public Property FechaCreacion As DateTime
    Public Property FechaBloqueo As DateTime
    Public Property FechaBloqInv As DateTime
    Public Property FechaBloqVeh As DateTime
    Public Property RegimenIva As String
    Public Property PaginaWeb As String
    Public Property Email As String
    Public Property Direccion As String
    Public Property Ciudad As String
    Public Property Telefono1 As String
    Public Property Telefono2 As String
    Public Property Telefono3 As String
    Public Property NumFax As String
    Public Property NombreMoneda As String
    Public Property NombreCentavos As String
    Public Property CentavosEnLetras As Boolean
    Public Property ComplementoMoneda As String
    Public Property Eslogan As String
    Public Property FormatoMoneda As String
    Public Property NomGerente As String
    Public Property IdGerente As Int64
    Public Property LugarExpGerente As String
    Public Property NomContador As String
    Public Property IdContador As Int64
    Public Property LugarExpContador As String
    Public Property TpContador As String
    Public Property Rf As Boolean
    Public Property NomRf As String
    Public Property IdRf As Int64
    Public Property LugarExpRf As String
    Public Property TpRf As String
    Public Property NumEscritura As String
    Public Property FechaEscritura As DateTime
    Public Property NumRegistro As String
    Public Property PlanAsignado As Integer
    Public Property FechaVentas As DateTime
    Public Property TipoPersona As String
    Public Property GranContribuyente As Boolean
    Public Property AgenteRetenedor As Boolean
    Public Property AutoRetenedor As Boolean
    Public Property ActividadEco As String
    Public Property ClasificacionIVA As Short
    Public Property ResponsableIVA As Boolean
    Public Property RetieneRenta As Boolean
    Public Property RetieneICA As Boolean
    Public Property RetieneIVA As Boolean
    Public Property AutoRetFte As Boolean
    Public Property NumResFte As String
    Public Property FechaResFte As String
    Public Property AutoRetICA As Boolean
    Public Property MarcaReteFTE As String
    Public Property MarcaReteICA As String
    Public Property MarcaReteIVA As String
    Public Property DireccionDIAN As String
    Public Property Pcompresion As Short
    Public Property CtaUtilidad As String
    Public Property CtaPerdida As String
    Public Property CargoGerente As String
    Public Property CargoContador As String
    Public Property CargoRevisor As String
    Public Property FuenteDefault As String
    Public Property PerfilCorreo As String
    Public Property CtaCierre As String
    Public Property EstConfNIIF As Byte
    Public Property YearININIIF As Short
    Public Property UsrIniNIIF As String
    Public Property FecIniNIIF As DateTime
    Public Property UMA As Byte
    Public Property Cliente As Integer
    Public Property CtaORI As String
    Public Property RespDIAN As String
    Public Property Logo As Byte()
End Class
