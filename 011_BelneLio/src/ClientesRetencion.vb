''' <summary>
''' Holds a third party's withholding tax settings: the tax type, the product and service concept
''' codes with their names, and whether the withholding is applied to the party or by it. Two
''' read-only properties turn the TipoImpuesto code and the Aplica flag into display text, computed
''' on each read without storing anything.
''' </summary>
Public Class ClientesRetencion
    Public Property Secuencial As Integer
    Public Property Tercero As Int64
    Public Property TipoImpuesto As Byte
    Public Property ConceptoProductos As Int16
    Public Property ConceptoServicios As Int16
    Public Property UsrDefine As String
    Public Property FechaSys As DateTime
    Public Property NombreConceptoProductos As String
    Public Property NombreConceptoServicios As String

    Public Property Aplica As Boolean
    Public Property Tipo As Short
    Public Property Concepto As Short

    Public ReadOnly Property TipoImpuestoTexto As String
        Get
            If Not String.IsNullOrWhiteSpace(TipoImpuesto) Then


                ' Codes 0 to 3 each map to a named tax; any other byte value, for example 7, falls
                ' to the last branch and reads as C R E E.
                If TipoImpuesto = "0" Then
                    Return "Renta"
                ElseIf TipoImpuesto = "1" Then
                    Return "Industria Y Comercio"
                ElseIf TipoImpuesto = "2" Then
                    Return "IVA"
                ElseIf TipoImpuesto = "3" Then
                    Return "Impuesto de Timbre"
                Else
                    Return "C R E E"
                End If

            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property AplicaTexto As String
        Get
            If Aplica Then
                Return "Retenciones que me aplican"
            Else
                Return "Retenciones que yo aplico"
            End If
        End Get
    End Property
End Class
