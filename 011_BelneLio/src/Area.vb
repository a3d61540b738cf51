''' <summary>
''' Holds an organisational area's code, name, cost centre, parent area id, selection flag and
''' decimal value; TextoVigencia shows "Vigente" when Vigente is true and "Inactivo" otherwise.
''' </summary>
Public Class Area

    Public Property Id As Int32
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property CentroCosto As Int32
    Public Property Vigente As Boolean
    Public Property IdAreaPadre As Int32
    Public ReadOnly Property TextoVigencia As String
        Get
            If Vigente = False Then
                Return "Inactivo"
            Else
                Return "Vigente"
            End If
        End Get
    End Property

    Public Property Seleccionar As Boolean
    Public Property Valor As Decimal

End Class
