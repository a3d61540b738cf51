''' <summary>
''' Describes one price list: its number, name, type, calculation mode and percentages, office
''' assignment and whether prices include IVA. Id turns NumeroLista into text, so a list numbered 3
''' has Id "3".
''' </summary>
Public Class ListaPrecios
    Public Property NumeroLista() As Integer
    Public Property Nombre As String
    Public Property TipoLista As String
    Public Property FormaAplica As String
    Public Property Predeterminada As Boolean
    Public Property Estado As String
    Public Property Observaciones As String
    Public Property FormaCalculo As Byte
    Public Property Porcentaje As Decimal
    Public Property OficinasAsignadas As String
    Public Property ControlOficina As Byte
    Public Property PrecioIncluyeIva As Boolean
    Public Property PorcentajeMedio As Decimal
    Public Property PorcentajeMaximo As Decimal
    Public Property Determina As String

    ''' <summary>
    ''' These two labels are set directly, not derived from FormaCalculo or FormaAplica, so whoever
    ''' changes those fields must also update the labels.
    ''' </summary>
    Public Property TextoFormaCalculo As String
    Public Property TextoAplicaSobre As String

    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", NumeroLista)
        End Get
    End Property
End Class
