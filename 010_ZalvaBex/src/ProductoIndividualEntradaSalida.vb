''' <summary>
''' Holds the fields of one product record as plain properties and derives a readable text from the
''' one-letter Estado code each time that text is read.
''' </summary>
Public Class ProductoIndividualEntradaSalida
    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Nombre As String
    Public Property Estado As String
    Public Property Fecha As Date
    Public Property Doc As Integer
    Public Property Documento As String
    Public Property Tipodoc As String
    Public Property Usuario As String
    Public Property Tercero As Integer
    Public Property NombreTercero As String
    Public Property Secuencial As Integer
    Public Property Datos As String

    ''' <summary>
    ''' Recomputed on every read, so it follows later changes to Estado; the match is
    ''' case-sensitive, so "v" gives an empty text.
    ''' </summary>
    Public Readonly Property EstadoDescripcion() As String
        Get
            Dim texto As String
            If Me.Estado = "V" Then
                ' These texts repeat ProductoIndividualizadoInforme word for word, so change both
                ' together.
                texto = "Estado Vigente, Listo para Facturar"
            Else
                If Me.Estado = "I" Then
                    texto = "Estado Ingresado, Pendiente por Registrar Entrada"
                Else
                    ' Any other code, including Nothing, yields an empty string rather than
                    ' Nothing.
                    texto = ""
                End If
            End If
            Return texto
        End Get
    End Property
End Class
