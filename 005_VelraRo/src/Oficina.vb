''' <summary>
''' Data holder for a company's office, with contact details, dates, a logo and identifiers, plus a
''' few read-only text properties built from the stored values. NombreOficinaConCodigo, Id and
''' TelefonosOficina join fields for display and recompute their text on every read. Logo exposes
''' the same bytes as LogoOficina without being serialized. Apart from those, each property only
''' stores and returns its private field, with no validation.
''' </summary>
Public Class Oficina
    ''' <summary>
    ''' Together with Codigo, this value forms the composite text returned by Id.
    ''' </summary>
    Private _Empresa As Integer
    Public Property Empresa() As Integer
        Get
            Return _Empresa
        End Get
        Set(ByVal Value As Integer)
            _Empresa = Value
        End Set
    End Property


    Private _Codigo As Integer
    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Integer)
            _Codigo = Value
        End Set
    End Property

    Private _Nombre As String
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property

    Private _Estado As String
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Private _Ciudad As String
    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal Value As String)
            _Ciudad = Value
        End Set
    End Property

    Private _Direccion As String
    Public Property Direccion() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal Value As String)
            _Direccion = Value
        End Set
    End Property

    Private _Telefono1 As String
    Public Property Telefono1() As String
        Get
            Return _Telefono1
        End Get
        Set(ByVal Value As String)
            _Telefono1 = Value
        End Set
    End Property

    Private _Telefono2 As String
    Public Property Telefono2() As String
        Get
            Return _Telefono2
        End Get
        Set(ByVal Value As String)
            _Telefono2 = Value
        End Set
    End Property

    Private _NumeroFax As String
    Public Property NumeroFax() As String
        Get
            Return _NumeroFax
        End Get
        Set(ByVal Value As String)
            _NumeroFax = Value
        End Set
    End Property

    Private _Responsable As Long
    Public Property Responsable() As Long
        Get
            Return _Responsable
        End Get
        Set(ByVal Value As Long)
            _Responsable = Value
        End Set
    End Property

    ''' <summary>
    ''' An unset Date holds Date.MinValue (1 January of year 1), so a default instance shows that
    ''' value rather than an empty date.
    ''' </summary>
    Private _FechaApertura As Date
    Public Property FechaApertura() As Date
        Get
            Return _FechaApertura
        End Get
        Set(ByVal Value As Date)
            _FechaApertura = Value
        End Set
    End Property

    Private _UsaLogoEmpresa As Boolean
    Public Property UsaLogoEmpresa() As Boolean
        Get
            Return _UsaLogoEmpresa
        End Get
        Set(ByVal Value As Boolean)
            _UsaLogoEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter hand over the array reference itself, so changing the bytes of the
    ''' returned array changes this office's logo.
    ''' </summary>
    Private _LogoOficina() As Byte
    Public Property LogoOficina() As Byte()
        Get
            Return _LogoOficina
        End Get
        Set(ByVal Value() As Byte)
            _LogoOficina = Value
        End Set
    End Property

    ''' <summary>The office's logo (LogoOficina), as the offices grid of the company screen names it.</summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property Logo As Byte()
        Get
            ' Returns the very same array reference as LogoOficina; JsonIgnore keeps the bytes
            ' from being written twice when the object is serialized.
            Return LogoOficina
        End Get
    End Property

    Private _NombreComercial As String
    Public Property NombreComercial() As String
        Get
            Return _NombreComercial
        End Get
        Set(ByVal Value As String)
            _NombreComercial = Value
        End Set
    End Property

    Private _DetalleComercial As String
    Public Property DetalleComercial() As String
        Get
            Return _DetalleComercial
        End Get
        Set(ByVal Value As String)
            _DetalleComercial = Value
        End Set
    End Property

    ''' <summary>
    ''' Like FechaApertura, this is Date.MinValue until assigned.
    ''' </summary>
    Private _FechaVentas As Date
    Public Property FechaVentas() As Date
        Get
            Return _FechaVentas
        End Get
        Set(ByVal Value As Date)
            _FechaVentas = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text; nothing here checks that it is a well-formed GUID.
    ''' </summary>
    Private _Guid As String
    Public Property Guid() As String
        Get
            Return _Guid
        End Get
        Set(ByVal Value As String)
            _Guid = Value
        End Set
    End Property

    Private _GuidEmpresa As String
    Public Property GuidEmpresa() As String
        Get
            Return _GuidEmpresa
        End Get
        Set(ByVal Value As String)
            _GuidEmpresa = Value
        End Set
    End Property

    Private _Identifier As String
    Public Property Identifier() As String
        Get
            Return _Identifier
        End Get
        Set(ByVal value As String)
            _Identifier = value
        End Set
    End Property

    Public ReadOnly Property NombreOficinaConCodigo As String
        Get
            ' VB's & operator treats Nothing as empty text, so Codigo 3 with Nombre "Centro" gives
            ' "3 - Centro", and an unset Nombre gives "3 - ".
            Return Codigo & " - " & Nombre
        End Get
    End Property

    Public ReadOnly Property Id As String
        Get
            ' Combines the company number and the office code, e.g. Empresa 1 and Codigo 3 give "1
            ' - 3", so the text stays unique across companies even when office codes repeat.
            Return String.Format("{0} - {1}", Empresa, Codigo)
        End Get
    End Property

    Public ReadOnly Property TelefonosOficina() As String
        Get
            ' Joins the two numbers with two spaces; if Telefono2 is unset, the result ends with
            ' those two trailing spaces.
            Return Telefono1 & "  " & Telefono2
        End Get
    End Property

End Class
