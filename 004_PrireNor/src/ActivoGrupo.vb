''' <summary>
''' Holds one group's settings and derives two read-only display labels from them. NombreEstado maps
''' Estado True to "Activo" and False to "Inactivo". NombreFormaPV maps FormaPV 0, 1 and 2 to fixed
''' labels and returns "Agotamiento" for every other value, so 3 and 255 both read "Agotamiento".
''' </summary>
Public Class ActivoGrupo

    Public Property CodGrupo As Integer
    Public Property Descripcion As String
    Public Property CtaVrHis As String
    Public Property FormaPV As Byte

    Public Property CtaPVal As String
    Public Property CtaGPVal As String
    Public Property CtaVal As String
    Public Property Estado As Boolean
    Public Property CtaDet As String

    Public Property NumActivos As Integer

    ReadOnly Property NombreEstado As String
        Get
            If Estado = True Then Return "Activo" Else Return "Inactivo"
        End Get
    End Property

    ReadOnly Property NombreFormaPV As String
        Get
            If FormaPV = 0 Then
                Return "No Aplica"
            ElseIf FormaPV = 1 Then
                Return "Depreciación"
            ElseIf FormaPV = 2 Then
                Return "Amortización"
            Else
                Return "Agotamiento"
            End If

        End Get
    End Property

End Class
