''' <summary>
''' Flat report row for an individualized product, with code, reference, name, office, warehouse,
''' state, creator, sequence, nullable entry and exit dates and a Datos text. EstadoDescripcion
''' turns the one-letter Estado into a sentence through nested Ifs. V, I, F and T each get their own
''' description. Any other value, including Nothing, fails every comparison and yields an empty
''' string.
''' </summary>
Public Class ProductoIndividualizadoInforme
    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Nombre As String
    Public Property CodOficina As Integer
    Public Property Bodega As Integer
    Public Property Estado As String
    Public Property UsuarioCrea As String
    Public Property Secuencial As Integer
    Public Property FechaEntra As Nullable(Of Date)
    Public Property FechaSale As Nullable(Of Date)
    Public Property Datos As String

    Public Readonly Property EstadoDescripcion As String
        Get
            Dim texto As String
            If Me.Estado = "V" Then
                texto = "Estado Vigente, Listo para Facturar"
            Else
                If Me.Estado = "I" Then
                    texto = "Estado Ingresado, Pendiente por Registrar Entrada"
                Else
                    If Me.Estado = "F" Then
                        texto = "Estado Facturado, Se Facturo y Salio del Inventario"
                    Else
                        If Me.Estado = "T" Then
                            texto = "Estado En Transito, Pendiente Aceptar Traslado"
                        Else
                            texto = ""
                        End If
                    End If
                End If
            End If
            Return texto
        End Get
    End Property
End Class
