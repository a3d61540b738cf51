''' <summary>
''' A fixed choice of a DevExpress combo written in XAML (frmProductoPromocionesCrear): the text shown
''' and the value stored.
''' </summary>
Public Class EditValue
    Public Property Display As String
    Public Property Value As String
End Class

''' <summary>
''' Resource that carries a binding's source (the DataContext) into parts of a XAML tree that are
''' outside it, such as grid column templates (frmPopUpItemsSeleccionar).
''' </summary>
Public Class BindingProxy
    Inherits Freezable

    Public Shared ReadOnly DataProperty As DependencyProperty =
        DependencyProperty.Register(NameOf(Data), GetType(Object), GetType(BindingProxy), New UIPropertyMetadata(Nothing))

    Public Property Data As Object
        Get
            Return GetValue(DataProperty)
        End Get
        Set(value As Object)
            SetValue(DataProperty, value)
        End Set
    End Property

    Protected Overrides Function CreateInstanceCore() As Freezable
        Return New BindingProxy()
    End Function
End Class

''' <summary>
''' Screen scale factors a view may apply to itself through a ScaleTransform (frmResumenDocs).
''' The layout is drawn at its designed size, so both factors are 1.
''' </summary>
Public NotInheritable Class PeldenixGeneral
    Public Shared ReadOnly Property ScreenScaleX As Double = 1.0
    Public Shared ReadOnly Property ScreenScaleY As Double = 1.0
End Class

''' <summary>
''' Tells whether a line moved to the destination grid can be edited there (frmPopUpItemsSeleccionar's
''' Editar button): True for an order line (OrdenDetalle), the only line the edit window takes.
''' </summary>
Public Class DetalleADestinoConverter
    Inherits Markup.MarkupExtension
    Implements IValueConverter

    Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
        Return Me
    End Function

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Return TypeOf value Is ZalvaBex.OrdenDetalle
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class
