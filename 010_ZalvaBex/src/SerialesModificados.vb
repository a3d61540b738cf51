''' <summary>
''' Pairs a Seriales record with its EntraSale text, as held in DatosSerialActualizar's change list.
''' </summary>
Public Class SerialesModificados
    Public Property EntraSale As String

    Public Property Serial As Seriales
End Class
