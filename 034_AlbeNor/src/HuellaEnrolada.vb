''' <summary>
''' What frmHuella gives when it enrolls a fingerprint: Huella.VerificationView is the enrollment
''' template as XML, the text HuellaRegistrada takes in Validacion mode.
''' </summary>
Public Class HuellaEnrolada
    Public ReadOnly Property Huella As VistaHuella

    Public Sub New(plantillaXml As String)
        Huella = New VistaHuella With {.VerificationView = plantillaXml}
    End Sub

    Public Class VistaHuella
        Public Property VerificationView As String
    End Class
End Class
