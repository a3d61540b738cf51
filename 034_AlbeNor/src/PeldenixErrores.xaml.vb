' Shows a DataTable of errors with a message in a pop-up hosted by PeldenixVentana. Mostrar stores
' the table and the optional columns in shared fields before it creates the control, because the
' private constructor reads them to build the grid. Columns that are passed in are used as they
' are; otherwise one auto-width text column is made for each DataTable column.
Imports System.Windows

Public Class PeldenixErrores

    ''' <summary>
    ''' These are shared so that the parameterless constructor can receive its data, and each
    ''' Mostrar call overwrites them.
    ''' </summary>
    Private Shared Contenido As DataTable
    Private Shared ContenidoColumnas As ListaColumnaGrilla
    Private Sub New()
        InitializeComponent()
        CrearGrilla(Contenido)
        gridErrores.Datos = Contenido
    End Sub
    Private Sub CrearGrilla(content As DataTable)

        ' A column list that is Nothing or empty falls through to building columns from the table.
        If ContenidoColumnas IsNot Nothing AndAlso ContenidoColumnas.Count > 0 Then
            gridErrores.Columnas = ContenidoColumnas
            Return
        End If

        Dim columnas As New ListaColumnaGrilla
        For Each columna As DataColumn In content.Columns
            columnas.Add(New ColumnaGrilla With {.Dato = columna.ColumnName, .Titulo = columna.ColumnName, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Next
        gridErrores.Columnas = columnas
    End Sub

    Public Shared Sub Mostrar(datatable As DataTable, mensajeError As String, titulo As String, Optional heigth As Integer = 0, Optional width As Integer = 0, Optional porcentaje As Integer = 0, Optional columnas As ListaColumnaGrilla = Nothing)
        Contenido = datatable
        ContenidoColumnas = columnas
        Dim peldenixError As New PeldenixErrores
        peldenixError.lbMensajeError.Text = mensajeError
        Dim ventana As Object
        ' The pop-up's owner is the most recently opened PeldenixVentana, or the main screen when
        ' none is open.
        If PeldenixVentana.Ventanas.Count > 0 Then
            ventana = PeldenixVentana.Ventanas(PeldenixVentana.Ventanas.Count - 1)
        Else
            ventana = Parametros.PantallaPrincipal
        End If

        ' Zero means the default size, so Mostrar(dt, msg, t) opens at a height of 300 and a width
        ' of 600.
        If heigth = 0 Then heigth = 300
        If width = 0 Then width = 600

        PeldenixVentana.Mostrar(peldenixError,
                             titulo,
                             ventana,
                             heigth,
                             width,
                             False, False, 0, SizeToContent.Manual, porcentaje, 0, 0)
    End Sub
End Class
