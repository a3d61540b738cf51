''' <summary>
''' Fila de la administracion de Conceptos de nomina DIAN por empresa. Une los
''' valores guardados en la tabla SAMNomina_Conceptos_Personalizacion (default
''' de fabrica + override real del usuario) con la politica DIAN base. La
''' columna CodigoDian vacia significa que la fila pertenece a la categoria
''' EXTRAS (conceptos del usuario que se crean vacios a la carta).
''' </summary>
Public Class ConceptoBasesVista
    ''' <summary>
    ''' Edits made on a row are not tracked by this class. SeApartaDelDefecto is set by whoever
    ''' builds the row.
    ''' </summary>
    Public Property Id As Integer

    Public Property CodigoDian As String

    Public Property Nombre As String

    Public Property AfectaBaseSalud As Boolean

    Public Property AfectaBasePension As Boolean

    Public Property AfectaBaseParafiscales As Boolean

    ''' <summary>
    ''' The Default* values hold the factory setting next to the current one, so both can be shown
    ''' or compared without another lookup.
    ''' </summary>
    Public Property DefaultAfectaBaseSalud As Boolean

    Public Property DefaultAfectaBasePension As Boolean

    Public Property DefaultAfectaBaseParafiscales As Boolean

    Public Property EsPorDefecto As Boolean

    ''' <summary>
    ''' True cuando el usuario cambio alguna base respecto al default de
    ''' fabrica DIAN. Marca visual suave en la grilla.
    ''' </summary>
    Public Property SeApartaDelDefecto As Boolean

    ''' <summary>Texto resumen de las bases activas (ej. "Salud, Pension").</summary>
    Public ReadOnly Property BasesTexto As String
        Get
            ' Bases always come out in the order Salud, Pension, Parafiscales. For example, health
            ' plus parafiscales gives "Salud, Parafiscales", and no active base gives "(ninguna)"
            ' rather than an empty string.
            Dim lista As New List(Of String)
            If AfectaBaseSalud Then lista.Add("Salud")
            If AfectaBasePension Then lista.Add("Pension")
            If AfectaBaseParafiscales Then lista.Add("Parafiscales")
            If lista.Count = 0 Then Return "(ninguna)"
            Return String.Join(", ", lista)
        End Get
    End Property

    ''' <summary>Etiqueta getter solo lectura del origen de la fila.</summary>
    Public ReadOnly Property OrigenTexto As String
        Get
            ' EsPorDefecto is checked first, so a factory row reads "De fabrica" even when
            ' SeApartaDelDefecto is True. "fuera de norma" can only appear on non-factory rows.
            If EsPorDefecto Then Return "De fabrica"
            If SeApartaDelDefecto Then Return "Configurado (fuera de norma)"
            Return "Configurado"
        End Get
    End Property

End Class
