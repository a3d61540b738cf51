' Holds a retention profile and its concept lines, each line carrying a concept code, its name and
' a percentage, plus a status text for display.
Imports System.Collections.Generic

Public Class PerfilRetencionProducto

    Public Property Codigo As Int32
    Public Property Nombre As String
    Public Property Vigente As Boolean
    Public Property FechaUltActualizacion As DateTime

    ''' <summary>
    ''' Created empty with every instance, so lines can be added without a Nothing check.
    ''' </summary>
    Public Property PerfilConfig As New List(Of PerfilRetencionProductoConfiguracion)

#Region "Propiedades no persistentes"
    Public ReadOnly Property VigenteTexto As String
        Get
            If Not Vigente Then Return "Inactivo"
            Return "Vigente"
        End Get
    End Property


#End Region


End Class

''' <summary>
''' Represnta una clase de perfiles con toda la configuracion
''' </summary>
''' <remarks></remarks>
Public Class PerfilRetencionProductoConfiguracion
    Public Property Secuencia As Int32
    Public Property PerfilRetencion As Int32
    Public Property ConceptoRetencion As Int32
    Public Property NombreConcepto As String
    Public Property Porcentaje As Decimal
End Class
