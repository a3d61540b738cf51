''' <summary>
''' Collects the flat validation errors that validators append to Errores, and the flow counts as
''' valid exactly when that list is empty.
''' </summary>
Public Class ResultadoValidacionFlujo
    ''' <summary>
    ''' Errores planos (sin agrupar).
    ''' </summary>
    Public Property Errores As New List(Of ErrorValidacionFlujo)

    Public Sub New()
        Errores = New List(Of ErrorValidacionFlujo)()
    End Sub

    Public ReadOnly Property EsValido As Boolean
        Get
            Return Errores.Count = 0
        End Get
    End Property
End Class
