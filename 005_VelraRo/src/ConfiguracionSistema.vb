' Holds system settings as properties tagged with Category attributes, so a property grid or other
' TypeDescriptor-based view groups them under headings such as Inicio. The last-login date goes
' through DateStringConverter, which turns a Date supplied through type conversion into
' day/month/year text, so the property itself stays a string.
Imports System.ComponentModel

''' <summary>
''' Every property is a String, even flags and numeric-looking settings such as IngresoAutomatico,
''' PuertoPos or FactorAumentoVentanas, so callers must parse them themselves.
''' </summary>
Public Class ConfiguracionSistema


    <System.ComponentModel.Category("Inicio")>
    Public Property ApiServidor As String
    <System.ComponentModel.Category("Inicio")>
    Public Property Servidor As String


    <System.ComponentModel.Category("Inicio")>
    Public Property UsuarioIngresa As String
    ''' <summary>
    ''' The converter attribute lets designer or TypeDescriptor conversions accept a Date here and
    ''' store it as fixed dd/MM/yyyy text.
    ''' </summary>
    <System.ComponentModel.Category("Inicio")>
    <TypeConverter(GetType(DateStringConverter))>
    Public Property FechaUltimoIngreso As String
    <System.ComponentModel.Category("Inicio")>
    Public Property EmpresaIngreso As String


    <System.ComponentModel.Category("Inicio")>
    Public Property Empresa_Ingreso_Cod As String
    <System.ComponentModel.Category("Inicio")>
    Public Property RutaInformes As String
    <System.ComponentModel.Category("Inicio")>
    Public Property RutaEjecutables As String


    <System.ComponentModel.Category("Inicio")>
    Public Property OficinaIngreso As String
    <System.ComponentModel.Category("Inicio")>
    Public Property IngresoAutomatico As String


    <System.ComponentModel.Category("Inicio")>
    Public Property PuertoPos As String
    <System.ComponentModel.Category("Inicio")>
    Public Property NombrePos As String
    <System.ComponentModel.Category("Inicio")>
    Public Property ImprimeLogo As String


    <System.ComponentModel.Category("Inicio")>
    Public Property EstablecimientoPredeterminado As String
    <System.ComponentModel.Category("Inicio")>
    Public Property ArcLog As String
    <System.ComponentModel.Category("Inicio")>
    Public Property ImpMatrixPunto As String


    <System.ComponentModel.Category("Inicio")>
    Public Property FactorAumentoVentanas As String


    <System.ComponentModel.Category("Asistencia del sistema")>
    Public Property MostrarAyudas As String
    <System.ComponentModel.Category("Asistencia del sistema")>
    Public Property TipoPanelMenus As String
    <System.ComponentModel.Category("Asistencia del sistema")>
    Public Property UsarAnimaciones As String


    <System.ComponentModel.Category("Propiedades de Contabilidad")>
    Public Property Puc As String

End Class

Public Class DateStringConverter
    Inherits TypeConverter

    ''' <summary>
    ''' Reporting Date as a supported source is what makes callers that ask before converting go on
    ''' to call ConvertFrom; other types keep the base rules.
    ''' </summary>
    Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
        ' Aceptar DateTime como tipo de origen
        If sourceType Is GetType(DateTime) OrElse sourceType Is GetType(Date) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
        ' Verificar tanto Date como DateTime
        If TypeOf value Is DateTime OrElse TypeOf value Is Date Then
            ' The culture argument is ignored, so day 7 of month 2 always becomes "07/02/"
            ' followed by the four-digit year, whatever the regional settings.
            Return CDate(value).ToString("dd/MM/yyyy")
        End If
        ' Any other value, strings included, goes to the base converter, which throws
        ' NotSupportedException for types it cannot handle.
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
