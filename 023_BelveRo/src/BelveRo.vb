''' <summary>
''' Data classes describing a customer license contract: the root object holds the client, its
''' plans, the license period, enabled modules, provider company details and a DatosPlanesContrato
''' with two tiered document price lists. PlanDocumentoElectronico is both one tier row and the
''' source of two default tier tables. Each table is built on its first read and then kept on that
''' instance. Descripcion chooses its wording by checking whether the upper bound is Int64.MaxValue,
''' which marks an open-ended last tier. The other classes only carry values; nothing here computes
''' or checks them.
''' </summary>
Public Class ContratoLicenciaCliente
    Public Property Id As Integer
    Public Property Guid As String
    Public Property Cliente As ClienteContrato
    Public Property PlanActual As List(Of PlanPeldenixContrato)
    Public Property PeriodoLicencia As PeriodoLicenciaContrato
    Public Property CantUsuarios As Integer
    Public Property Modulos As List(Of CaracteristicaModulo)
    Public Property DatosPeldenix As DatosEmpresaPeldenix
    Public Property FechaValidacion As DateTime

    Public Property MaxCantidadDiasOffline As Integer
    Public Property Estado As String
    Public Property FacturacionParametros As String
    Public Property EstadoRazon As String
    Public Property TipoEmpresa As String
    ''' <summary>
    ''' Holds its own settable lists; nothing shown fills it from the default tables on
    ''' PlanDocumentoElectronico.
    ''' </summary>
    Public Property DatosPlanes As DatosPlanesContrato
End Class

Public Class DatosPlanesContrato
    ''' <summary>
    ''' Both lists use the same row type. Unlike the read-only properties with the same names on
    ''' PlanDocumentoElectronico, these are plain settable properties.
    ''' </summary>
    Public Property ListaPlanes As List(Of PlanDocumentoElectronico)
    Public Property ListaPlanesDocEquivalente As List(Of PlanDocumentoElectronico)
End Class

Public Class ClienteContrato
    Public Property Id As Integer
    Public Property Documento As String
    Public Property Dv As String
    Public Property RazonSocial As String
    Public Property Direccion As String
    Public Property Correo As String
    Public Property Telefono As String
    ''' <summary>
    ''' Nullable, so an unset value (Nothing) stays distinct from False.
    ''' </summary>
    Public Property ReportadoFactE As Boolean?
    Public Property CodSuscriptor As String
    Public Property Tipo As String
End Class

Public Class PlanPeldenixContrato
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property CantidadVisitasSoporte As Integer
    Public Property Periodico As Boolean
    Public Property PeriodicoIntervalo As String
    Public Property CantidadEmpresas As Integer
    Public Property CantidadUsuarios As Integer
    Public Property IngresosEmpresaMes As Decimal
    Public Property CantidadDocsElectronicos As Integer
    Public Property CantidadDocsPosElectronicos As Integer
End Class

Public Class PeriodoLicenciaContrato
    Public Property Id As Integer
    Public Property Licencia As Integer
    Public Property PlanPeldenix As Integer
    Public Property Tipo As String
    Public Property FechaInicio As DateTime
    Public Property FechaFin As DateTime
    Public Property FechaRegistro As DateTime
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal
    Public Property Estado As String
End Class

Public Class CaracteristicaModulo
    Public Property Nombre As String
    Public Property Modulo As String
End Class

Public Class DatosEmpresaPeldenix
    Public Property RazonSocial As String
    Public Property Nit As String
    Public Property Direccion As String
    Public Property Telefono As String
    Public Property Email As String
    Public Property RepresentanteLegal As String
    Public Property CCRepresentante As String
End Class

Public Class PlanDocumentoElectronico
    ''' <summary>
    ''' Backing fields for the lazy tables below. They stay Nothing until the matching getter first
    ''' runs, and each instance builds its own copy.
    ''' </summary>
    Private _ListaPlanes As List(Of PlanDocumentoElectronico)
    Private _ListaPlanesDocEquivalente As List(Of PlanDocumentoElectronico)

    Public Property Numero As Integer
    ''' <summary>
    ''' CantDesde and CantHasta are inclusive bounds. In both default tables each tier starts one
    ''' above the previous CantHasta, for example 100 then 101.
    ''' </summary>
    Public Property CantDesde As Int64
    Public Property CantHasta As Int64
    Public Property Nombre As String
    Public Property PrecioMensual As Decimal
    Public Property PorFactura As Decimal
    ''' <summary>
    ''' Builds display text from the bounds. For CantHasta = 1600 it gives "Hasta 1,600 documentos",
    ''' with the separator from the current culture through "N0". For the open tier with CantDesde =
    ''' 6401 and PorFactura = 60 it gives "Cantidad de documentos mayor a 6400 $60 X Documento".
    ''' </summary>
    Public ReadOnly Property Descripcion As String
        Get
            ' Int64.MaxValue serves as "no upper limit", so only the last tier of each table
            ' reaches the Else branch.
            If CantHasta < Int64.MaxValue Then
                Return $"Hasta {CantHasta.ToString("N0")} documentos"
            Else
                ' The "$" before {PorFactura} is literal text, and CantDesde - 1 restates the
                ' previous tier's upper bound.
                Return $"Cantidad de documentos mayor a {CantDesde - 1} ${PorFactura} X Documento"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Lazy table of eight tiers. The first read builds it, and later reads return the same list
    ''' object, so changes a caller makes to it stay for this instance.
    ''' </summary>
    Public ReadOnly Property ListaPlanes As List(Of PlanDocumentoElectronico)
        Get
            If _ListaPlanes Is Nothing Then
                ' Tiers 1 to 7 have PorFactura = 0, so only PlanPLUS carries a per-document
                ' amount. Its PrecioMensual is also 60.
                _ListaPlanes = New List(Of PlanDocumentoElectronico) From {
                    New PlanDocumentoElectronico() With {.Numero = 1, .CantDesde = 1, .CantHasta = 100, .Nombre = "PlanUno", .PrecioMensual = 24000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 2, .CantDesde = 101, .CantHasta = 200, .Nombre = "PlanDos", .PrecioMensual = 40000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 3, .CantDesde = 201, .CantHasta = 400, .Nombre = "PlanTres", .PrecioMensual = 64000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 4, .CantDesde = 401, .CantHasta = 800, .Nombre = "PlanCuatro", .PrecioMensual = 96000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 5, .CantDesde = 801, .CantHasta = 1600, .Nombre = "PlanCinco", .PrecioMensual = 160000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 6, .CantDesde = 1601, .CantHasta = 3200, .Nombre = "PlanSeis", .PrecioMensual = 250000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 7, .CantDesde = 3201, .CantHasta = 6400, .Nombre = "PlanSiete", .PrecioMensual = 450000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 8, .CantDesde = 6401, .CantHasta = Int64.MaxValue, .Nombre = "PlanPLUS", .PrecioMensual = 60, .PorFactura = 60}
                }
            End If
            Return _ListaPlanes
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern with five tiers. The last one is open-ended with PorFactura = 0, so its
    ''' Descripcion reads "…mayor a 10000 $0 X Documento".
    ''' </summary>
    Public ReadOnly Property ListaPlanesDocEquivalente As List(Of PlanDocumentoElectronico)
        Get
            If _ListaPlanesDocEquivalente Is Nothing Then
                _ListaPlanesDocEquivalente = New List(Of PlanDocumentoElectronico) From {
                    New PlanDocumentoElectronico() With {.Numero = 1, .CantDesde = 1, .CantHasta = 500, .Nombre = "PlanUno", .PrecioMensual = 20000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 2, .CantDesde = 501, .CantHasta = 2000, .Nombre = "PlanDos", .PrecioMensual = 60000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 3, .CantDesde = 2001, .CantHasta = 5000, .Nombre = "PlanTres", .PrecioMensual = 100000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 4, .CantDesde = 5001, .CantHasta = 10000, .Nombre = "PlanCuatro", .PrecioMensual = 120000, .PorFactura = 0},
                    New PlanDocumentoElectronico() With {.Numero = 5, .CantDesde = 10001, .CantHasta = Int64.MaxValue, .Nombre = "PlanCinco", .PrecioMensual = 160000, .PorFactura = 0}
                }
            End If
            ' Returns the cached list. Reading this property does not touch ListaPlanes, and the
            ' reverse is also true.
            Return _ListaPlanesDocEquivalente
        End Get
    End Property

End Class
