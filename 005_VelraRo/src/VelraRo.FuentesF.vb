''' <summary>
''' Flattens a funding source into code/name string pairs for each level (Ambito, Grupo, Subgrupo,
''' Clase, Subclase), with extra DefClase text, plus a Decimal Valor and a Habilitado flag.
''' </summary>
Public Class FuentesF

    Public Property CodFuenteF As String
    Public Property NomFuente As String
    Public Property CodAmbito As String
    Public Property NomAmbito As String
    Public Property CodGrupo As String
    Public Property NomGrupo As String
    Public Property CodSubgrupo As String
    Public Property NomSubgrupo As String
    Public Property CodClase As String
    Public Property NomClase As String
    Public Property DefClase As String
    Public Property CodSubclase As String
    Public Property NomSubclase As String
    Public Property Valor As Decimal

    Public Property Habilitado As Boolean

End Class
