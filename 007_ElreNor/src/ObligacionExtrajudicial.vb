''' <summary>
''' Holds one obligation record: its Id, its type, three status fields, a number and description,
''' the holder and beneficiary Tercero values with their names, Oficina, agreement and due dates,
''' and amounts owed, paid, pending and suggested. It also holds audit users and dates,
''' Observaciones, a treasury concept, an attachment (as both an Id string and a DocumentoAdjunto
''' object) and two Boolean flags. Every property reads or writes its own field with no validation.
''' No property derives its value from another, so related fields agree only if the caller keeps
''' them consistent.
''' </summary>
Public Class ObligacionExtrajudicial
	''' <summary>
	''' Ids such as IdObligacionExtrajudicial, IdTipoObligacion and IdConceptoTesoreria are Strings.
	''' They start as Nothing, so a new instance has no Id until one is assigned.
	''' </summary>
	Private _IdObligacionExtrajudicial As String
	''' <summary>
	''' Each related item is carried as an Id, a code and a name (IdTipoObligacion,
	''' CodTipoObligacion and NombreTipoObligacion, for example). The three are set separately, and
	''' nothing checks that they describe the same item.
	''' </summary>
	Private _IdTipoObligacion As String
	Private _CodTipoObligacion As String
	Private _NombreTipoObligacion As String
	''' <summary>
	''' Estado, EstadoNombre and EstadoCodigo are three independent strings, and changing Estado
	''' does not refresh the other two.
	''' </summary>
	Private _Estado As String
	Private _EstadoNombre As String
	Private _EstadoCodigo As String
	Private _NumObligacion As String
	Private _Descripcion As String
	''' <summary>
	''' Tercero and TerceroBeneficiario are Integers limited to 2,147,483,647, while Ndetalles
	''' stores its Tercero as a Long.
	''' </summary>
	Private _Tercero As Integer
	Private _NombreTercero As String
	Private _NombreTerceroBeneficiario As String
	''' <summary>
	''' Oficina is an Integer that defaults to 0 when unset, and no range is enforced.
	''' </summary>
	Private _Oficina As Integer
	Private _FechaAcuerdo As Date
	Private _FechaVencimiento As Date
	''' <summary>
	''' ValorObligacion, TotalPagado and SaldoPendiente are not tied by any calculation. For
	''' example, setting ValorObligacion to 1000 and TotalPagado to 400 leaves SaldoPendiente at 0
	''' until it is assigned 600 explicitly.
	''' </summary>
	Private _ValorObligacion As Decimal
	Private _TotalPagado As Decimal
	Private _SaldoPendiente As Decimal
	''' <summary>
	''' The creation and modification audit fields are plain properties. Nothing here stamps a user
	''' or a date, so FechaCrea and FechaModifica stay at Date.MinValue unless assigned.
	''' </summary>
	Private _UsuarioCrea As String
	Private _FechaCrea As Date
	Private _UsuarioModifica As String
	Private _FechaModifica As Date
	Private _Observaciones As String
	Private _IdConceptoTesoreria As String
	Private _NombreConceptoTesoreria As String
	Private _CodConceptoTesoreria As String
	''' <summary>
	''' IdDocumentoAdjunto and DocumentoAdjunto describe the attachment in two ways that are never
	''' synchronized. Assigning the object leaves the Id string unchanged, and assigning the Id
	''' leaves the object unchanged.
	''' </summary>
	Private _IdDocumentoAdjunto As String
	''' <summary>
	''' ValorSugerido is stored alongside ValorObligacion with no comparison or limit between them,
	''' so it may be larger, smaller or zero.
	''' </summary>
	Private _ValorSugerido As Decimal
	Private _DocumentoAdjunto As DocumentoAdjunto
	''' <summary>
	''' Nuevo and EnTramite are Booleans that default to False. A freshly constructed instance
	''' reports neither flag until a caller sets it.
	''' </summary>
	Private _Nuevo As Boolean
	Private _EnTramite As Boolean
	''' <summary>
	''' An unset TerceroBeneficiario reads as 0, and NombreTerceroBeneficiario as Nothing.
	''' </summary>
	Private _TerceroBeneficiario As Integer

	''' <summary>
	''' Every property follows the same pass-through pattern, so setting one has no side effect on
	''' any other member.
	''' </summary>
	Public Property IdObligacionExtrajudicial As String
		Get
			Return _IdObligacionExtrajudicial
		End Get
		Set(value As String)
			_IdObligacionExtrajudicial = value
		End Set
	End Property

	Public Property IdTipoObligacion As String
		Get
			Return _IdTipoObligacion
		End Get
		Set(value As String)
			_IdTipoObligacion = value
		End Set
	End Property

	Public Property CodTipoObligacion As String
		Get
			Return _CodTipoObligacion
		End Get
		Set(value As String)
			_CodTipoObligacion = value
		End Set
	End Property

	Public Property NombreTipoObligacion As String
		Get
			Return _NombreTipoObligacion
		End Get
		Set(value As String)
			_NombreTipoObligacion = value
		End Set
	End Property

	Public Property Estado As String
		Get
			Return _Estado
		End Get
		Set(value As String)
			_Estado = value
		End Set
	End Property

	Public Property EstadoNombre As String
		Get
			Return _EstadoNombre
		End Get
		Set(value As String)
			_EstadoNombre = value
		End Set
	End Property

	Public Property EstadoCodigo As String
		Get
			Return _EstadoCodigo
		End Get
		Set(value As String)
			_EstadoCodigo = value
		End Set
	End Property

	Public Property NumObligacion As String
		Get
			Return _NumObligacion
		End Get
		Set(value As String)
			_NumObligacion = value
		End Set
	End Property

	Public Property Descripcion As String
		Get
			Return _Descripcion
		End Get
		Set(value As String)
			_Descripcion = value
		End Set
	End Property

	Public Property Tercero As Integer
		Get
			Return _Tercero
		End Get
		Set(value As Integer)
			_Tercero = value
		End Set
	End Property

	Public Property NombreTercero As String
		Get
			Return _NombreTercero
		End Get
		Set(value As String)
			_NombreTercero = value
		End Set
	End Property

	Public Property NombreTerceroBeneficiario As String
		Get
			Return _NombreTerceroBeneficiario
		End Get
		Set(value As String)
			_NombreTerceroBeneficiario = value
		End Set
	End Property

	Public Property Oficina As Integer
		Get
			Return _Oficina
		End Get
		Set(value As Integer)
			_Oficina = value
		End Set
	End Property

	Public Property FechaAcuerdo As Date
		Get
			Return _FechaAcuerdo
		End Get
		Set(value As Date)
			_FechaAcuerdo = value
		End Set
	End Property

	Public Property FechaVencimiento As Date
		Get
			Return _FechaVencimiento
		End Get
		Set(value As Date)
			_FechaVencimiento = value
		End Set
	End Property

	Public Property ValorObligacion As Decimal
		Get
			Return _ValorObligacion
		End Get
		Set(value As Decimal)
			_ValorObligacion = value
		End Set
	End Property

	Public Property TotalPagado As Decimal
		Get
			Return _TotalPagado
		End Get
		Set(value As Decimal)
			_TotalPagado = value
		End Set
	End Property

	Public Property SaldoPendiente As Decimal
		Get
			Return _SaldoPendiente
		End Get
		Set(value As Decimal)
			_SaldoPendiente = value
		End Set
	End Property

	Public Property UsuarioCrea As String
		Get
			Return _UsuarioCrea
		End Get
		Set(value As String)
			_UsuarioCrea = value
		End Set
	End Property

	Public Property FechaCrea As Date
		Get
			Return _FechaCrea
		End Get
		Set(value As Date)
			_FechaCrea = value
		End Set
	End Property

	Public Property UsuarioModifica As String
		Get
			Return _UsuarioModifica
		End Get
		Set(value As String)
			_UsuarioModifica = value
		End Set
	End Property

	Public Property FechaModifica As Date
		Get
			Return _FechaModifica
		End Get
		Set(value As Date)
			_FechaModifica = value
		End Set
	End Property

	Public Property Observaciones As String
		Get
			Return _Observaciones
		End Get
		Set(value As String)
			_Observaciones = value
		End Set
	End Property

	Public Property IdConceptoTesoreria As String
		Get
			Return _IdConceptoTesoreria
		End Get
		Set(value As String)
			_IdConceptoTesoreria = value
		End Set
	End Property

	Public Property NombreConceptoTesoreria As String
		Get
			Return _NombreConceptoTesoreria
		End Get
		Set(value As String)
			_NombreConceptoTesoreria = value
		End Set
	End Property

	Public Property CodConceptoTesoreria As String
		Get
			Return _CodConceptoTesoreria
		End Get
		Set(value As String)
			_CodConceptoTesoreria = value
		End Set
	End Property

	Public Property IdDocumentoAdjunto As String
		Get
			Return _IdDocumentoAdjunto
		End Get
		Set(value As String)
			_IdDocumentoAdjunto = value
		End Set
	End Property

	Public Property ValorSugerido As Decimal
		Get
			Return _ValorSugerido
		End Get
		Set(value As Decimal)
			_ValorSugerido = value
		End Set
	End Property

	Public Property DocumentoAdjunto As DocumentoAdjunto
		Get
			Return _DocumentoAdjunto
		End Get
		Set(value As DocumentoAdjunto)
			_DocumentoAdjunto = value
		End Set
	End Property

	''' <summary>
	''' Nuevo records only what a caller assigns, and the class itself never sets it.
	''' </summary>
	Public Property Nuevo As Boolean
		Get
			Return _Nuevo
		End Get
		Set(value As Boolean)
			_Nuevo = value
		End Set
	End Property

	Public Property EnTramite As Boolean
		Get
			Return _EnTramite
		End Get
		Set(value As Boolean)
			_EnTramite = value
		End Set
	End Property

	''' <summary>
	''' Changing TerceroBeneficiario leaves NombreTerceroBeneficiario as it was, so a new number can
	''' sit next to the previous name until both are assigned.
	''' </summary>
	Public Property TerceroBeneficiario As Integer
		Get
			Return _TerceroBeneficiario
		End Get
		Set(value As Integer)
			_TerceroBeneficiario = value
		End Set
	End Property
End Class
