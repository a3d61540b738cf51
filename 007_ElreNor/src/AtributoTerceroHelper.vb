' Maps each AtributoTercero value to a test on a Cliente and to a Spanish display label, and
' builds a pickable list of the attributes. TieneAtributo reads the client's two auto-retention
' flags, its IVA classification code, its IVA and income-tax responsibility flags and its
' person-type letter. NombreDe supplies the labels. ListaAtributos walks the enum and pairs each
' value except Ninguno with its NombreDe label, so a new enum member needs a case in both Select
' blocks to get a real test and a non-empty label.
Imports BelneLio

Public Module AtributoTerceroHelper

    ''' <summary>
    ''' Codes compared against Cliente.ClasificacionIVA. Each test is an equality on that one field,
    ''' so a client matches at most one of these three attributes.
    ''' </summary>
    Private Const ClasificacionEmpresaDelEstado As Int16 = 0
    Private Const ClasificacionGranContribuyente As Int16 = 1
    Private Const ClasificacionRegimenSimple As Int16 = 3
    Private Const TipoPersonaNatural = "N"
    Private Const TipoPersonaJuridica = "J"

    Public Function TieneAtributo(tercero As Cliente, atributo As AtributoTercero) As Boolean
        ' A missing client has no attribute, so callers get False instead of a null-reference
        ' exception.
        If tercero Is Nothing Then
            Return False
        End If
        Select Case atributo
            Case AtributoTercero.AutorretenedorRenta
                Return tercero.AutoRetFte
            Case AtributoTercero.AutorretenedorICA
                Return tercero.AutoRetICA
            Case AtributoTercero.GranContribuyente
                Return tercero.ClasificacionIVA = ClasificacionGranContribuyente
            Case AtributoTercero.RegimenSimple
                Return tercero.ClasificacionIVA = ClasificacionRegimenSimple
            Case AtributoTercero.EntidadDelEstado
                Return tercero.ClasificacionIVA = ClasificacionEmpresaDelEstado
            ' The two negative attributes invert the client's flags: ResponsableIVA False makes
            ' NoResponsableIVA True.
            Case AtributoTercero.NoResponsableIVA
                Return Not tercero.ResponsableIVA
            Case AtributoTercero.NoObligadoADeclarar
                Return Not tercero.RespRenta
            Case AtributoTercero.PersonaNatural
                Return tercero.TipoPersona = TipoPersonaNatural
            Case AtributoTercero.PersonaJuridica
                Return tercero.TipoPersona = TipoPersonaJuridica
        End Select
        ' Reached for Ninguno or for any enum value without a case above.
        Return False
    End Function

    Public Function NombreDe(atributo As AtributoTercero) As String
        Select Case atributo
            Case AtributoTercero.AutorretenedorRenta
                Return "Es autorretenedor de renta"
            Case AtributoTercero.AutorretenedorICA
                Return "Es autorretenedor de ICA"
            Case AtributoTercero.GranContribuyente
                Return "Es gran contribuyente"
            Case AtributoTercero.RegimenSimple
                Return "Es régimen simple"
            Case AtributoTercero.EntidadDelEstado
                Return "Es empresa del estado"
            Case AtributoTercero.NoResponsableIVA
                Return "No es responsable de IVA"
            Case AtributoTercero.NoObligadoADeclarar
                Return "No está obligado a declarar"
            Case AtributoTercero.PersonaNatural
                Return "Es persona natural"
            Case AtributoTercero.PersonaJuridica
                Return "Es persona jurídica"
        End Select
        ' Empty label for Ninguno or for any value not handled above.
        Return ""
    End Function

    Public Function ListaAtributos() As List(Of AtributoTerceroItem)
        Dim atributos As New List(Of AtributoTerceroItem)
        ' [Enum].GetValues returns the members sorted by value, so the list follows the enum's
        ' numeric order, not declaration order.
        For Each atributo As AtributoTercero In [Enum].GetValues(GetType(AtributoTercero))
            If atributo <> AtributoTercero.Ninguno Then
                atributos.Add(New AtributoTerceroItem With {.Codigo = atributo, .Nombre = NombreDe(atributo)})
            End If
        Next
        Return atributos
    End Function

End Module
