''' <summary>
''' Data holder describing one control type by code and names, with two Boolean flags, an Estado
''' string and a CodAgrupacion number.
''' </summary>
Public Class ControlPersonalizadoTipo
    Public Property CodTipo As Short
    Public Property NomTipo As String
    Public Property NomDatoSolicitado As String
    Public Property Descripcion As String
    Public Property ControlxTercero As Boolean
    Public Property solonumeros As Boolean
    Public Property Estado As String
    Public Property CodAgrupacion As Integer
End Class
