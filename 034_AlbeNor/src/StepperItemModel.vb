' Holds one step's completion flag and the element shown for it.
Imports System.Windows

Public Class StepperItemModel
    Public Property IsChecked As Boolean

    Public Property Contenido As UIElement
End Class
