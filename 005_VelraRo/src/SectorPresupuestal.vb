''' <summary>
''' Plain data holder pairing an integer sector code with its name and an enabled flag.
''' </summary>
Public Class SectorPresupuestal

    Public Property CodSector As Integer
    Public Property NomSector As String
    Public Property Habilitado As Boolean

End Class
