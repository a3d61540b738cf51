''' <summary>
''' Describes one field of a configuration: its code, name, data type, length, optional catalog
''' table and the unique, print and right-alignment flags, plus the Valor and the catalog table name
''' it carries. TipoDatoNombre turns TipoDato into a label through nested Ifs, mapping 0 to Cadena,
''' 1 to Numero and 2 to Fecha. Any other code, for example 3 or a negative number, returns an empty
''' string.
''' </summary>
Public Class ProductoConfiguracionINDCampos
    Public Property Configuracion As Short
    Public Property CodigoCampo As Short
    Public Property NombreCampo As String
    Public Property TipoDato As Short
    Public Property Largo As Short
    Public Property UsaCatalogo As Boolean
    Public Property TablaCatalogo As String
    Public Property Unico As Boolean
    Public Property Imprime As Boolean
    Public Property Derecha As Boolean

    Public ReadOnly Property TipoDatoNombre() As String
        Get

            Dim texto As String
            'Cadena -> TipoDato=0
            'Numero -> TipoDato=1
            'Fecha -> TipoDato=2
            If TipoDato = 0 Then
                texto = "Cadena"
            Else
                If TipoDato = 1 Then
                    texto = "Numero"
                Else
                    If TipoDato = 2 Then
                        texto = "Fecha"
                    Else
                        texto = ""
                    End If
                End If
            End If
            Return texto
        End Get
    End Property

    Public Property Valor As String
    Public Property NombreTablaCatalogo As String
End Class
