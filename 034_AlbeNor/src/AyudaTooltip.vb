Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media

Friend Module AyudaTooltip

    ' Detecta teclas: F1..F12, Enter, Esc, Tab, Supr, Alt+x, Ctrl+x, Shift+x
    Private ReadOnly RegexTeclas As New Regex(
        "(?<![\w+])(F1[0-2]|F[1-9]|Enter|ENTER|Esc|ESC|Tab|TAB|Supr|SUPR|Insert|INSERT|(?:Ctrl|CTRL|Alt|ALT|Shift|SHIFT)\s*\+\s*\w+|➜|↵)(?![\w+])",
        RegexOptions.Compiled)

    ''' <summary>
    ''' Limpia el destino y vuelve a pintar el mensaje con los chips de tecla.
    ''' Preserva el resto de texto como Runs simples.
    ''' </summary>
    Friend Sub Pintar(destino As TextBlock, mensaje As String)
        ' Clearing comes before the blank check, so a null or whitespace message leaves the block
        ' empty instead of keeping old text.
        destino.Inlines.Clear()

        If String.IsNullOrWhiteSpace(mensaje) Then Exit Sub

        Dim pos As Integer = 0
        ' The lookarounds skip keys glued to letters or a plus sign, so "Entero" stays plain text.
        ' "Pulse Ctrl + S o Esc" gives Run "Pulse ", chip, Run " o ", chip.
        For Each m As Match In RegexTeclas.Matches(mensaje)
            If m.Index > pos Then
                destino.Inlines.Add(New Run(mensaje.Substring(pos, m.Index - pos)))
            End If
            destino.Inlines.Add(New InlineUIContainer(ChipTecla(m.Value)) _
                                With {.BaselineAlignment = BaselineAlignment.Center})
            pos = m.Index + m.Length
        Next

        If pos < mensaje.Length Then
            destino.Inlines.Add(New Run(mensaje.Substring(pos)))
        End If
    End Sub

    ''' <summary>
    ''' Border azul-claro con la tecla en azul-acero oscuro.
    ''' </summary>
    Private Function ChipTecla(tecla As String) As UIElement
        ' Spacing around the plus is collapsed and the text is upper-cased, so "Ctrl + s" shows as
        ' "CTRL+S".
        Dim txt As String = Regex.Replace(tecla.Trim(), "\s*\+\s*", "+").ToUpper()
        Return New Border With {
            .Background = New SolidColorBrush(Color.FromRgb(&HEE, &HF2, &HF7)),
            .BorderBrush = New SolidColorBrush(Color.FromRgb(&HC5, &HD0, &HDE)),
            .BorderThickness = New Thickness(1),
            .CornerRadius = New CornerRadius(3),
            .Padding = New Thickness(4, 0, 4, 1),
            .Margin = New Thickness(1, 0, 1, 0),
            .Child = New TextBlock With {
                .Text = txt,
                .FontFamily = New FontFamily("Consolas"),
                .FontSize = 10,
                .FontWeight = FontWeights.SemiBold,
                .Foreground = New SolidColorBrush(Color.FromRgb(&H33, &H47, &H5B))
            }
        }
    End Function

End Module
