' Builds the stepper on load by wrapping each model in ListaStepper in a StepperItem and stacking
' them in list order. Each item is told its position and whether the following step is checked.
' ListaStepper must be filled before the control loads.
Imports System.Windows

Public Class StepperVerticalControl
    Public Property ListaStepper As New List(Of StepperItemModel)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        For Each step0 As StepperItemModel In ListaStepper
            Dim index As Integer = ListaStepper.IndexOf(step0)
            Dim sp = GetItemPosition(step0)

            Dim nextIsChecked As Boolean = False
            ' With one step, GetItemPosition returns First rather than Last, so the count check
            ' stops index + 1 from running past the list.
            If sp <> StepperPosition.Last And ListaStepper.Count > 1 Then
                nextIsChecked = ListaStepper(index + 1).IsChecked
            End If

            Dim si = New StepperItem With
            {
                .Data = step0,
                .Position = sp,
                .NextIsChecked = nextIsChecked
            }
            listStepper.Children.Add(si)
        Next
    End Sub

    Private Function GetItemPosition(item As StepperItemModel) As StepperPosition
        Dim index As Integer = ListaStepper.IndexOf(item)
        If index = 0 Then Return StepperPosition.First
        If index = ListaStepper.Count - 1 Then Return StepperPosition.Last
        Return StepperPosition.Middle
    End Function


End Class
