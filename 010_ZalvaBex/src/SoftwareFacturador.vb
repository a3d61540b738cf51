''' <summary>
''' Three settable string properties, name, business_name and software_name, without behavior.
''' </summary>
Public Class SoftwareFacturador
    Public Property name As String
    Public Property business_name As String
    Public Property software_name As String
End Class
