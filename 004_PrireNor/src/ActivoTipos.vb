''' <summary>
''' A property bag with no validation: it holds a code, class and group, two separate useful-life
''' integers, a Vigente flag, display descriptions and a NumActivos count.
''' </summary>
Public Class ActivoTipos
    Public Property Codigo As Int16
    Public Property Clase As Byte
    Public Property GrupoCon As Integer
    Public Property Nombre As String
    Public Property VidaUtil As Integer
    Public Property VidaUtilNIIF As Integer
    Public Property Vigente As Boolean
    Public Property DesClaseActivo As String
    Public Property DesGrupoContable As String
    Public Property NumActivos As Integer
End Class
