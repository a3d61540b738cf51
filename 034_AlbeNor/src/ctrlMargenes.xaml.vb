' Edits four margins stored as a comma-separated string of hundredths. On load, the string is
' split into left, top, right and bottom values, and each is shown divided by 100. Aceptar
' multiplies each box by 100 and closes the window with the string rebuilt in the same order.
' Cancelar closes it with Nothing.
Imports System.Windows

Partial Public Class ctrlMargenes
    Public Property Margenes As String
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        txbMargenIzquierdo.Enfocar()
        Try
            ' A null Margenes, fewer than four parts or a non-numeric part throws, and every box
            ' then falls back to 1. For example, "250,100,100,100" shows 2.5 on the left and 1 on
            ' the other sides.
            Dim margenesSeparado As String() = Margenes.Split(","c)
            Dim mi As Integer = margenesSeparado(0)
            Dim ma As Integer = margenesSeparado(1)
            Dim md As Integer = margenesSeparado(2)
            Dim mdd As Integer = margenesSeparado(3)
            txbMargenIzquierdo.ValordelControl = mi / 100
            txbMargenSuperior.ValordelControl = ma / 100
            txbMargenDerecho.ValordelControl = md / 100
            txbMargenInferior.ValordelControl = mdd / 100
        Catch ex As Exception
            txbMargenIzquierdo.ValordelControl = 1
            txbMargenSuperior.ValordelControl = 1
            txbMargenDerecho.ValordelControl = 1
            txbMargenInferior.ValordelControl = 1
        End Try

    End Sub
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' The leading empty string makes the whole expression string concatenation, so a left box
        ' of 2.5 becomes "250".
        PeldenixVentana.Cerrar("" & (txbMargenIzquierdo.ValordelControl * 100).ToString() & "," & (txbMargenSuperior.ValordelControl * 100).ToString() & "," & (txbMargenDerecho.ValordelControl * 100).ToString() & "," & (txbMargenInferior.ValordelControl * 100).ToString(), Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
