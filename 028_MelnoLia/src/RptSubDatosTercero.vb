Imports DevExpress.XtraReports.UI

Public Class RptSubDatosTercero

    ''' <summary>
    ''' InitializeComponent must run first, since it creates the bands, labels and styles.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

End Class
