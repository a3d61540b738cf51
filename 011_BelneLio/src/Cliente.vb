''' <summary>
''' Holds one third party's record, with its identity, names, contact, tax and withholding data,
''' plus role flags that can be combined, and builds display text from those fields. The read-only
''' properties only read stored values and keep no state of their own. TipoIdentificacionTxt reads
''' ApiGeneral.ListaCatalogo, so that list must be filled before the property is read. Secuencial is
''' left out of Newtonsoft.Json serialization. The constructor only sets Seleccionado to False.
''' </summary>
Public Class Cliente
    Public Property Codigo As Integer
    Public Property TipoIdentificacion As String
    Public Property Identificacion As Long
    Public Property Establecimiento As Integer
    Public Property DigitoVerificacion As String
    Public Property PrimerApellido As String
    Public Property SegundoApellido As String
    Public Property PrimerNombre As String
    Public Property SegundoNombre As String
    Public Property FechaNacimiento As Date
    Public Property Profesion As String
    Public Property Actividad As String
    Public Property EstadoCivil As String
    Public Property FechaIngreso As Date
    Public Property TipoEmpresa As String
    Public Property RepresentanteLegal As Long
    Public Property Calificacion As String
    Public Property Retencion As String
    Public Property Comentario As String
    Public Property Foto As Byte()
    Public Property Afiliado As String
    Public Property Email As String
    Public Property DiasPago As Short
    Public Property Socio As Boolean
    Public Property cliente As Boolean
    Public Property proveedor As Boolean
    Public Property empleado As Boolean
    Public Property ValorCupoCreditoCliente As Decimal
    Public Property ValorCupoCreditoProveedor As Decimal
    Public Property DiasPagoProveedor As Short
    Public Property FechaVin As String
    Public Property LugarExpedicionDocumento As String
    Public Property MunicipioNacimiento As String
    Public Property Genero As String
    Public Property TipoPersona As String
    Public Property Direccion As String
    Public Property Municipio As String
    Public Property Barrio As String
    Public Property Telefono1 As String
    Public Property Telefono2 As String
    Public Property NumeroCelular As String
    Public Property EmpresaLab As String
    Public Property TelEmpLab As String
    Public Property CargoEmpLab As String
    Public Property WebPage As String
    Public Property FechaConst As String
    Public Property NombreGerente As String
    Public Property IdentificacionGerente As String
    Public Property ActividadEconomica As String
    Public Property ClasificacionIVA As Short
    Public Property ResponsableIVA As Boolean
    Public Property ResponsableImpoconsumo As Boolean
    Public Property ResponsableNoBaseSaludable As Boolean
    Public Property IncluyeImpNoBaseSaludable As String
    Public Property RetieneRenta As Boolean
    Public Property RetieneICA As Boolean
    Public Property RetieneIVA As Boolean
    Public Property AutoRetFte As Boolean
    Public Property NumResFte As String
    Public Property FechaResFte As String
    Public Property AutoRetICA As Boolean
    Public Property DireccionDIAN As String
    Public Property CedRef As String
    Public Property UltimaActualizacion As Date
    Public Property NombreComercial As String
    Public Property CobraAsig As Short
    Public Property VendAsg As Short
    Public Property NoFacIVA As Boolean
    Public Property ZonaVentas As Short
    Public Property RespRenta As Boolean
    Public Property ResponsabilidadesDIAN As String
    Public Property CodigoPostal As String
    Public Property CargoTercero As Integer
    Public Property AreaTercero As Integer
    Public Property PerfilRetencion As Integer
    Public ReadOnly Property ClaseTercero As String
        Get
            ' Role names are added in a fixed order (Cliente, Proveedor, Empleado, Socio), each
            ' followed by a comma, whatever order the flags were set in.
            Dim strClase As New Text.StringBuilder()
            If cliente Then
                strClase.Append("Cliente,")
            End If

            If proveedor Then
                strClase.Append("Proveedor,")
            End If

            If empleado Then
                strClase.Append("Empleado,")
            End If

            If Socio Then
                strClase.Append("Socio,")
            End If

            ' Cuts the trailing comma. For example, cliente and Socio set gives "Cliente,Socio,"
            ' and then "Cliente,Socio". With no flag set the result is an empty string, and this
            ' guard keeps Length from going below zero.
            If strClase.Length > 0 Then
                strClase.Length -= 1
            End If

            Return strClase.ToString
        End Get
    End Property

    Public ReadOnly Property TipoIdentificacionTxt() As String
        Get
            Dim strRetorno As String = Nothing
            ' Looks for rows of table "cl_tipos_Documentos" whose Codigo equals TipoIdentificacion
            ' and takes the first match. With no match, the property returns Nothing. The
            ' non-short-circuit And evaluates both comparisons for every row.
            Dim objCatalogo = ApiGeneral.ListaCatalogo.Where(Function(x) x.NombreTabla = "cl_tipos_Documentos" And x.Codigo = TipoIdentificacion).FirstOrDefault
            If Not IsNothing(objCatalogo) Then
                strRetorno = objCatalogo.Valor
            End If
            Return strRetorno
        End Get
    End Property


    ''' <summary>The record number of the third party (Codigo), by which its withholding rows are asked for.</summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property Secuencial As Integer
        Get
            Return Codigo
        End Get
    End Property

    Public ReadOnly Property ID As String
        Get

            ' The raw number as text, with no group separators and no check digit, unlike
            ' NombreTerceroConIdentificacion.
            Return Identificacion.ToString
        End Get
    End Property

    Public ReadOnly Property NombreTercero() As String
        Get
            ' Each run of two spaces becomes one, so an empty middle part collapses. "Ana", "",
            ' "Ruiz", "" gives "Ana  Ruiz " and then "Ana Ruiz ". A space left by an empty first
            ' or last part is not trimmed.
            Return String.Concat(PrimerNombre, " ", SegundoNombre, " ", PrimerApellido, " ", SegundoApellido).Replace("  ", " ")
        End Get
    End Property

    Public Sub New()
        Seleccionado = False
    End Sub

    Public Property Huella As Byte()

    Public Property Usuario As String

    Public ReadOnly Property NombreTerceroComercial As String
        Get
            Dim strRetorno As String = NombreTercero
            If Not String.IsNullOrWhiteSpace(NombreComercial) Then
                ' The trade name is added only when it holds non-blank text. Otherwise the plain
                ' NombreTercero is returned.
                strRetorno += " - " + NombreComercial
            End If
            Return strRetorno
        End Get
    End Property

    Public ReadOnly Property DireccionConBarrio() As String
        Get
            ' The " Barrio:" label is always appended, even when Barrio is empty.
            Return Direccion & " Barrio:" & Barrio
        End Get
    End Property

    Public ReadOnly Property NombreTerceroConIdentificacion() As String
        Get
            Dim verificacion As Integer = 0

            ' A non-numeric, empty or zero check digit leaves verificacion at 0, which selects the
            ' " -" branch below.
            Integer.TryParse(DigitoVerificacion, verificacion)
            ' With 900123456 and digit "7", this gives "900,123,456-7  Ana Ruiz", with two spaces.
            ' With digit "0" it gives "900,123,456 - Ana Ruiz". The group separator follows the
            ' current culture. An Identificacion of 0 formats as an empty string under "#,###".
            Return $"{Identificacion.ToString("#,###")}{IIf(verificacion > 0, $"-{DigitoVerificacion} ", " -")} {NombreTercero}"
        End Get

    End Property

    Public ReadOnly Property TelefonosTercero() As String
        Get
            ' Trim removes dashes only at the ends. An empty Telefono1 and cell number give
            ' "-555-", which becomes "555". An empty Telefono2 leaves "555--300" unchanged inside.
            Return (Telefono1 & "-" & Telefono2 & "-" & NumeroCelular).Trim("-"c)
        End Get
    End Property

    Public Property TieneFoto As Boolean

    Public Property Seleccionado As Boolean

    Public Property ErrorValidacion As String
    Public Property NombreCiudad As String
End Class
