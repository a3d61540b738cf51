' Popup control that lists offices with their asset totals and document numbers in a grid. On load
' it builds the columns and binds Lista, then calls SetItemEnfocado for each row whose Sucursal
' matches the entry office, and finally adds row colouring. The accept button closes the window.
Imports System.Windows
Imports System.Windows.Controls
Imports PrireNor
Imports AlbeNor

Public Class frmPopUpOficinaComp
    Inherits UserControl
    ''' <summary>
    ''' Fill this before the control loads, because CrearGrillaProcesos hands this list to the grid
    ''' as its data source.
    ''' </summary>
    Property Lista As New List(Of ActivoOficinaComp)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' The columns and data must be bound before the loop below positions the grid on row
        ' indexes.
        CrearGrillaProcesos()

        ' ToList takes a snapshot of the matching rows. IndexOf then returns the first position
        ' equal to each match, and that position is passed to SetItemEnfocado with column 0.
        For Each fila In Lista.Where(Function(f) f.Sucursal = Parametros.OficinaIngreso.Codigo).ToList
            Dim pos = Lista.IndexOf(fila)
            GridOficinaComp.SetItemEnfocado(pos, 0)
        Next
        ColorGrilla()
    End Sub

    Private Sub CrearGrillaProcesos()

        Dim lc As New ListaColumnaGrilla
        lc.Add(New ColumnaGrilla With {.Dato = "Sucursal", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        lc.Add(New ColumnaGrilla With {.Dato = "NomSucursal", .Titulo = "N° Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = Windows.HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "TotalActivos", .Titulo = "Total Activos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "TipoDP", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "SecCompDP", .Titulo = "Numero Doc", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "TipoDPNiif", .Titulo = "Tipo Doc NIIF", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "SecCompDPNiif", .Titulo = "Numero Doc NIIF", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        GridOficinaComp.Columnas = lc
        ' The grid takes the same Lista instance that Loaded searches, so the indexes used there
        ' refer to this data.
        GridOficinaComp.Datos = Lista
    End Sub

    Private Sub ColorGrilla()
        ' The two conditions complement each other, so every row gets a colour. For example,
        ' SecCompDP 15 gives light green and SecCompDP 0 gives light coral.
        Dim fco As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .Expression = "[SecCompDP] <> 0"}
        fco.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = Windows.Media.Brushes.LightGreen}
        Dim fco2 As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .Expression = "[SecCompDP] == 0"}
        fco2.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = Windows.Media.Brushes.LightCoral}
        GridOficinaComp.FormatoCondiciones.Add(fco)
        GridOficinaComp.FormatoCondiciones.Add(fco2)
    End Sub


    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' The window is closed with Nothing as its result, so no selected row is passed back.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
