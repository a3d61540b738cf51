''' <summary>
''' Holds one company's settings as plain auto-properties: identity and tax data, several dates,
''' currency wording, officer details, withholding flags and outgoing mail parameters. Nothing is
''' checked or recalculated when a property is set. Three read-only properties build display text
''' anew on every read, from ResponsableIVA, ClasificacionIVA and the three phone fields.
''' Reference-typed members such as Logo, ObjetoMoneda and EmpresaParametrosGenerales start as
''' Nothing until assigned, so code that reads them must allow for that. The members do not have to
''' be set in any order.
''' </summary>
Public Class Empresa

    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Sigla As String
    Public Property Estado As String
    Public Property TipoDoc As String
    Public Property Nit As Long
    Public Property DigitoVerificacion As Byte
    Public Property FechaInicioOperaciones As Date
    Public Property AñoUltimaOperacion As Short
    Public Property RutaEmpresa As String
    Public Property FechaCreacion As Date
    Public Property FechaBloqueoContabilidad As Date
    Public Property FechaBloqueoInventario As Date
    Public Property FechaBloqueoVehiculos As Date
    Public Property RegimenIva As String
    Public Property PaginaWeb As String
    Public Property Email As String
    Public Property Direccion As String
    Public Property Ciudad As String
    Public Property Telefono1 As String
    Public Property Telefono2 As String
    Public Property Telefono3 As String
    Public Property NumeroFax As String
    Public Property NombreMoneda As String
    Public Property NombreCentavos As String
    Public Property CentavosEnLetras As Boolean
    Public Property ComplementoMoneda As String
    Public Property Eslogan As String
    Public Property FormatoMoneda As String
    Public Property NombreGerente As String
    Public Property DocGerente As Long
    Public Property LugarExpedicionGerente As String
    Public Property NombreContador As String
    Public Property DocContador As Long
    Public Property LugarExpedicionContador As String
    Public Property TpContador As String
    Public Property Rf As Boolean
    Public Property NomRf As String
    Public Property IdRf As Long
    Public Property LugarExpRf As String
    Public Property TpRf As String
    Public Property NummeroEscritura As String
    Public Property FechaEscritura As Date
    Public Property NumeroRegistro As String
    ''' <summary>
    ''' Raw bytes with no size or format check; stays Nothing until assigned.
    ''' </summary>
    Public Property Logo As Byte()
    Public Property PlanAsignado As Integer
    Public Property FechaVentas As Date
    Public Property TipoPersona As String
    Public Property GranContribuyente As Boolean
    Public Property AgenteRetenedor As Boolean
    Public Property AutoRetenedor As Boolean
    Public Property ActividadEco As String
    Public Property ClasificacionIVA As Short
    Public Property ResponsableIVA As Boolean
    Public Property ResponsableImpoconsumo As Boolean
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
    Public Property CuentaUtilidad As String
    Public Property CuentaPerdida As String
    Public Property CargoGerente As String
    Public Property CargoContador As String
    Public Property CargoRevisor As String
    Public Property CuentaCierre As String
    Public Property FuenteDefault As String
    Public Property PerfilCorreo As String
    Public Property EstConfNIIF As Byte
    Public Property YearININIIF As Short
    Public Property UsrIniNIIF As String
    Public Property FecIniNIIF As Date
    Public Property UMA As Boolean
    Public Property CuentaORI As String
    Public Property RespDIAN As String
    Public Property FormatoEmail As String
    Public Property EmailCorreoDesde As String
    Public Property EmailClaveCorreoDesde As String
    Public Property EmailNombreCorreoDesde As String
    Public Property EmailSmtpUrl As String
    Public Property EmailSmtpPuerto As Integer
    Public Property EmailUsarSSL As Boolean
    Public Property CorreosPropositos As String
    Public Property LicenciaPeldenix As String
    Public Property CodigoCliente As Integer
    Public Property ApiExternaConfig As String


    ''' <summary>
    ''' No initializer, so this list is Nothing on a new instance; calling Add before assigning a
    ''' list raises an exception.
    ''' </summary>
    Public Property ObjetoMoneda As List(Of Moneda)

    Public Property Guid As String
    Public ReadOnly Property ResponsableIVATexto As String
        Get
            Dim Salida As String = ""
            ' A new instance has ResponsableIVA False by default, so it reads "NO Responsable de
            ' IVA" until the flag is set.
            If ResponsableIVA = True Then Salida = "Responsable de IVA" Else Salida = "NO Responsable de IVA"
            Return Salida
        End Get
    End Property
    Public ReadOnly Property ClasificacionIvaTexto As String
        Get
            Dim Salida As String = ""
            ' Only codes 0 to 4 have text; any other value, such as 7 or -1, falls through and
            ' returns an empty string. A new instance holds 0 and reads "Empresa del Estado".
            Select Case ClasificacionIVA
                Case 0
                    Salida = "Empresa del Estado"
                Case 1
                    Salida = "Gran Contribuyente"
                Case 2
                    Salida = "Régimen Ordinario"
                Case 3
                    Salida = "Régimen Simple"
                Case 4
                    Salida = "Otras Personas"
            End Select
            Return Salida
        End Get
    End Property
    Public ReadOnly Property TelefonosEmpresa As String
        Get
            ' VB's & operator treats Nothing as an empty string. One Replace pass then collapses
            ' the double space that an empty middle field leaves: "555", "" and "777" give "555
            ' 777", which becomes "555 777". Leading or trailing single spaces stay, so "", "222",
            ' "333" gives " 222 333". All three empty gives a single space.
            Return (Telefono1 & " " & Telefono2 & " " & Telefono3).Replace("  ", " ")
        End Get
    End Property

    ''' <summary>
    ''' Set explicitly to False, which is also the Boolean default. The class itself never reads or
    ''' changes it.
    ''' </summary>
    Public Property Seleccionada As Boolean = False
    Public Property EmpresaParametrosGenerales As EmpresaParametrosGeneral
End Class
