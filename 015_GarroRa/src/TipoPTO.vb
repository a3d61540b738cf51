''' <summary>
''' Plain catalog record; it holds a Byte key and a name.
''' </summary>
Public Class TipoPTO
    ''' <summary>
    ''' Código del tipo de presupuesto (key → datatype: byte)
    ''' </summary>
    Public Property CodTipoPT As Byte

    ''' <summary>
    ''' Nombre del tipo de presupuesto (value → datatype: string)
    ''' </summary>
    Public Property NomTipoPT As String
End Class
