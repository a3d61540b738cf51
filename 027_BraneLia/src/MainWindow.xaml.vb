''' <summary>
''' Empty window opened at startup through StartupUri in Application.xaml.
''' </summary>
Class MainWindow

    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub
End Class
