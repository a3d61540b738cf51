' Holds a tax profile and its configuration lines: a profile has a code, name, active flag,
' product type letter and a list of configuration entries, each with a tax type code, a class
' letter and a percentage. Both classes turn single-letter codes into display text and expose
' their numeric key as a string Id, so the letters G, X and E give the same names in both.
Imports System.Collections.Generic

''' <summary>
''' Perfil con produto y clase, osea iva 19, retencion de renta 3.5
''' </summary>
Public Class PerfilImpuesto

    Public Property Codigo As Int32
    Public Property Nombre As String
    Public Property Vigente As Boolean
    Public Property TipoProducto As String
    ''' <summary>
    ''' No list is created here, so this stays Nothing until a caller assigns one; check it before
    ''' iterating or adding.
    ''' </summary>
    Public Property PerfilImpConfig As List(Of PerfilImpuestoConfiguracion)

    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", Codigo)
        End Get
    End Property

    Public ReadOnly Property TipoProductoNombre As String
        Get
            Dim textoTipo As String
            ' Comparison is case sensitive, so "g" or any unknown letter, including Nothing, gives
            ' an empty string rather than an error.
            Select Case TipoProducto
                Case "G"
                    textoTipo = "Gravado"
                Case "X"
                    textoTipo = "Excluido"
                Case "E"
                    textoTipo = "Exento"
                Case Else
                    textoTipo = String.Empty
            End Select
            Return textoTipo

        End Get
    End Property
End Class

''' <summary>
''' Representa una clase de perfiles con toda la configuración
''' </summary>
Public Class PerfilImpuestoConfiguracion

    Public Property Secuencia As Int32
    Public Property PerfilImpuesto As Int32
    Public Property CodigoTipoImpuesto As Int32
    Public Property Clase As String
    Public Property TipoProducto As String

    Public Property NombreImpuesto As String

    Public Property Porcentaje As Decimal
    Public Property TipoIva As IvaTipo

    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", Secuencia)
        End Get
    End Property


    Public ReadOnly Property ClaseNombre As String
        Get
            ' Only "R" and "I" are named; any other value, including Nothing or lowercase letters,
            ' falls through to an empty string.
            If Clase = "R" Then
                Return "Retencion"
            ElseIf Clase = "I" Then
                Return "Impuesto"
            Else
                Return String.Empty
                End If
        End Get
    End Property

    Public ReadOnly Property TipoProductoNombre As String
        Get
            If TipoProducto = "G" Then
                Return "Gravado"
            ElseIf TipoProducto = "E" Then
                Return "Exento"
            ElseIf TipoProducto = "X" Then
                Return "Excluido"
            Else
                Return String.Empty
            End If
        End Get
    End Property

End Class
