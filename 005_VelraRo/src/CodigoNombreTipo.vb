Public Class CodigoNombreTipo
    ''' <summary>
    ''' Codigo is typed Object, so callers must cast it to the expected key type.
    ''' </summary>
    Public Property Codigo As Object
    Public Property Nombre As String
    ''' <summary>Value and Name read Codigo and Nombre, for the lists that name them so (FrmBalancePruebaEstandar month lists).</summary>
    Public ReadOnly Property Value As Object
        Get
            Return Codigo
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return Nombre
        End Get
    End Property
End Class
