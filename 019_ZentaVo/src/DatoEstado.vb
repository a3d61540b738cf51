''' <summary>
''' A state offered in a list of frmPerfilRetencion: CodigoDato is the stored code ("V", "I") and
''' Descripcion the text shown.
''' </summary>
Public Class DatoEstado
    Public Property CodigoDato As String
    Public Property Descripcion As String
End Class
