''' <summary>
''' A carrier used on shipment manifests. A CodTrans of 0 saves a new carrier.
''' </summary>
Public Class Transportador
    Public Property CodTrans As Integer
    Public Property Identificacion As Long
    Public Property Nombre As String
End Class
