''' <summary>
''' Describes one budget account inside a resolution, with its codes, texts and selection flags. It
''' also derives a search string, a key and a readable category name from those fields.
''' </summary>
Public Class ResPtoCtas


    Public Property CodResPto As String
    Public Property CodTipoPT As Byte
    Public Property CodTipoCatPT As Byte
    Public Property CodCtaPto As String
    Public Property NivelCtaPto As Byte
    Public Property TipoCtaPto As String
    Public Property NomCtaPto As String

    Public Property DefinicionCtaPto As String
    Public Property SoporteLegalCtaPto As String
    Public Property Novedad As String
    Public Property NomRes As String
    Public Property NomTipoPT As String
    Public Property NombreCortoTipoCP As String


    Public Property Adicionar As Boolean
    Public Property Seleccion As Boolean
    Public Property Guardado As Boolean
    Public Property EsAuxiliar As Boolean

    Public ReadOnly Property TextoBusqueda As String
        Get
            ' Codes and NomCtaPto are left out, so searches on them miss. Null strings come out as
            ' empty, and the level appears as its number.
            Return $"{DefinicionCtaPto} {SoporteLegalCtaPto} {Novedad} " +
                   $"{NomRes} {NomTipoPT} {NombreCortoTipoCP} {NivelCtaPto} " +
                   $"{TipoCtaPto}"
        End Get
    End Property

    Public ReadOnly Property ClaveUnica As String
        Get
            ' Example: category 2 and account "2.1" give "2-2.1". CodResPto is not part of the
            ' key, so the same account in two resolutions shares it.
            Return $"{CodTipoCatPT}-{CodCtaPto}"
        End Get
    End Property

    Public ReadOnly Property NombreTipoCatPT As String
        Get
            ' Only categories 1 and 2 have names; any other byte, including 0, shows
            ' "Desconocido".
            Select Case CodTipoCatPT
                Case 1
                    Return "Territorial"
                Case 2
                    Return "Descentralizada"
                Case Else
                    Return "Desconocido"
            End Select
        End Get
    End Property

End Class
