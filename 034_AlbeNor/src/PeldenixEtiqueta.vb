Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Label of a form field: a TextBlock whose text is Texto and whose horizontal text alignment is
''' Alineacion.
''' </summary>
Public Class PeldenixEtiqueta
    Inherits TextBlock

    Private _Alineacion As AlinearTexto

    Public Property Texto As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property Alineacion As AlinearTexto
        Get
            Return _Alineacion
        End Get
        Set(value As AlinearTexto)
            _Alineacion = value
            Select Case value
                Case AlinearTexto.Centro
                    TextAlignment = TextAlignment.Center
                Case AlinearTexto.Derecha
                    TextAlignment = TextAlignment.Right
                Case Else
                    TextAlignment = TextAlignment.Left
            End Select
        End Set
    End Property
End Class
