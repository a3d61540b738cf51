' Collects rich text from the user, refuses an empty value, and closes the window returning both
' the RTF and a plain-text copy. The plain text comes from RtfATextoPlano, which loads the RTF
' into a throwaway WPF document and reads its text back.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports SolvoTra
Imports AlbeNor

''' <summary>
''' Interaction logic for frmAsuntoTramite.xaml
''' </summary>
Public Class frmAsuntoTramite
    Private Sub btnAgregarAsunto_Click(sender As Object, e As RoutedEventArgs)
        ' On an empty value the method warns and returns, so the window stays open and nothing is
        ' handed back.
        If richAsuntoTramite.ValordelControl = "" Then
            PeldenixMensaje.Mostrar(
                "Complete los campos obligatorios.",
                "Validación",
                MessageBoxButton.OK,
                MessageBoxImage.Exclamation
            )
            Return
        End If
        Dim asuntoResultado As New AsuntoTramiteResultado() With {
            .AsuntoRtf = richAsuntoTramite.ValordelControl
            }
        asuntoResultado.AsuntoTexto = RtfATextoPlano(asuntoResultado.AsuntoRtf)

        PeldenixVentana.Cerrar(asuntoResultado, Me)

    End Sub

    Public Function RtfATextoPlano(rtf As String) As String
        If String.IsNullOrEmpty(rtf) Then Return ""

        Dim rich As New RichTextBox()
        Dim range As New TextRange(rich.Document.ContentStart, rich.Document.ContentEnd)

        Using ms As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtf))
            range.Load(ms, DataFormats.Rtf)
        End Using

        ' Trim removes the trailing paragraph break that TextRange.Text includes, along with any
        ' outer whitespace.
        Return range.Text.Trim()
    End Function

End Class
