' Stand-in for MaterialDesignThemes.Wpf (called members only): the attached properties ("assists") the XAML sets. Each only
' stores its value on the element.
Imports System.Windows
Imports System.Windows.Media

Namespace MaterialDesignThemes.Wpf

    Public Enum Elevation
        Dp4
    End Enum

    Public Enum ShadowDepth
        Depth2
        Depth3
        Depth5
    End Enum

    ''' <summary>
    ''' Nothing shows the hint in this stub; in Material Design the theme's text box templates draw
    ''' it as a floating label.
    ''' </summary>
    Public NotInheritable Class HintAssist
        Public Shared ReadOnly HintProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("Hint", GetType(Object), GetType(HintAssist))
        Public Shared Function GetHint(element As DependencyObject) As Object
            Return element.GetValue(HintProperty)
        End Function
        Public Shared Sub SetHint(element As DependencyObject, value As Object)
            element.SetValue(HintProperty, value)
        End Sub
        Public Shared ReadOnly ForegroundProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("Foreground", GetType(Brush), GetType(HintAssist))
        Public Shared Function GetForeground(element As DependencyObject) As Brush
            Return CType(element.GetValue(ForegroundProperty), Brush)
        End Function
        Public Shared Sub SetForeground(element As DependencyObject, value As Brush)
            element.SetValue(ForegroundProperty, value)
        End Sub
    End Class

    ''' <summary>
    ''' No template reads this here, while the real button styles use it to round the corners.
    ''' </summary>
    Public NotInheritable Class ButtonAssist
        Public Shared ReadOnly CornerRadiusProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("CornerRadius", GetType(CornerRadius), GetType(ButtonAssist))
        Public Shared Function GetCornerRadius(element As DependencyObject) As CornerRadius
            Return CType(element.GetValue(CornerRadiusProperty), CornerRadius)
        End Function
        Public Shared Sub SetCornerRadius(element As DependencyObject, value As CornerRadius)
            element.SetValue(CornerRadiusProperty, value)
        End Sub
    End Class

    Public NotInheritable Class ButtonProgressAssist
        Public Shared ReadOnly ValueProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("Value", GetType(Double), GetType(ButtonProgressAssist))
        Public Shared Function GetValue(element As DependencyObject) As Double
            Return CDbl(element.GetValue(ValueProperty))
        End Function
        Public Shared Sub SetValue(element As DependencyObject, value As Double)
            element.SetValue(ValueProperty, value)
        End Sub
    End Class

    ''' <summary>
    ''' No shadow is drawn from this value here, unlike the real theme's card and button templates.
    ''' </summary>
    Public NotInheritable Class ElevationAssist
        Public Shared ReadOnly ElevationProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("Elevation", GetType(Elevation), GetType(ElevationAssist))
        Public Shared Function GetElevation(element As DependencyObject) As Elevation
            Return CType(element.GetValue(ElevationProperty), Elevation)
        End Function
        Public Shared Sub SetElevation(element As DependencyObject, value As Elevation)
            element.SetValue(ElevationProperty, value)
        End Sub
    End Class

    Public NotInheritable Class ShadowAssist
        Public Shared ReadOnly ShadowDepthProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("ShadowDepth", GetType(ShadowDepth), GetType(ShadowAssist))
        Public Shared Function GetShadowDepth(element As DependencyObject) As ShadowDepth
            Return CType(element.GetValue(ShadowDepthProperty), ShadowDepth)
        End Function
        Public Shared Sub SetShadowDepth(element As DependencyObject, value As ShadowDepth)
            element.SetValue(ShadowDepthProperty, value)
        End Sub
    End Class

End Namespace
