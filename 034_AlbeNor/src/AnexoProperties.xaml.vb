' Pairs a WPF image source with a caption string, holding no behavior of its own.
Imports DevExpress.Spreadsheet

Public Class PhotoInfo

    Public Property Source As System.Windows.Media.ImageSource
    Public Property Caption As String

End Class
