Imports System.Globalization
Imports System.Windows.Data

Namespace Convertidores

    ''' <summary>
    ''' Shows a date as day/month/year text; any other value is shown as it comes.
    ''' </summary>
    Public Class ConverterFechaVence
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If TypeOf value Is Date Then Return CDate(value).ToString("dd/MM/yyyy")
            Return value
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Binding.DoNothing
        End Function
    End Class

End Namespace
