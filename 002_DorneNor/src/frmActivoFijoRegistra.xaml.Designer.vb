Imports System.Windows.Controls
Imports AlbeNor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivoFijoRegistra
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents CardInfoAct As MaterialDesignThemes.Wpf.Card
    Friend WithEvents LbInfoActivo As TextBlock
    Friend WithEvents LbInfoivo As TextBlock
    Friend WithEvents txbCodActivo As PeldenixBusq
    Friend WithEvents txbNombreActivo As PeldenixTexto
    Friend WithEvents txbFechaIngreso As PeldenixTexto
    Friend WithEvents txbTipoActivo As PeldenixBusq
    Friend WithEvents txbFInicioServ As PeldenixTexto
    Friend WithEvents txbUbicacionEsp As PeldenixBusq
    Friend WithEvents txbReferencia As PeldenixTexto
    Friend WithEvents txbTercero As PeldenixBusq
    Friend WithEvents txbNumPlaca As PeldenixTexto
    Friend WithEvents txbFormaAdquisicion As PeldenixBusq
    Friend WithEvents txbMarca As PeldenixTexto
    Friend WithEvents txbDocumentoIngreso As PeldenixBusq
    Friend WithEvents txbModelo As PeldenixTexto
    Friend WithEvents txbDocAdquisicion As PeldenixBusq
    Friend WithEvents txbNumSerie As PeldenixTexto
    Friend WithEvents txbCentroCosto As PeldenixBusq
    Friend WithEvents txbCapacidad As PeldenixTexto
    Friend WithEvents txbCondicion As PeldenixBusq
    Friend WithEvents txbMatricula As PeldenixTexto
    Friend WithEvents txbCodCatastro As PeldenixTexto
    Friend WithEvents cbxDepreciaAño As PeldenixTexto
    Friend WithEvents ChbPoseeGarantia As CheckBox
    Friend WithEvents txbVencGarantía As PeldenixTexto
    Friend WithEvents txbLocal As PeldenixTexto
    Friend WithEvents txbNIIF As PeldenixTexto
    Friend WithEvents ImgActivo As DevExpress.Xpf.Editors.ImageEdit
    Friend WithEvents txbObservaciones As PeldenixTexto
    Friend WithEvents txbDescripcion As PeldenixTexto
    Friend WithEvents btnImpotarActivos As Button
    Friend WithEvents ImgBtnImportarActivos As Image
    Friend WithEvents btnLimpiar As Button
    Friend WithEvents ImgBtnLimpiar As Image
    Friend WithEvents btnGuardar As Button
    Friend WithEvents ImgBtnGuardar As Image
    Friend WithEvents btnEliminar As Button
    Friend WithEvents ImgBtnEliminar As Image
    Friend WithEvents btnImprimir As Button
    Friend WithEvents ImgBtnImprimir As Image
    Friend WithEvents btnSalir As Button
    Friend WithEvents ImgBtnSalir As Image

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub InitializeComponent()
            If _contentLoaded Then Return
            _contentLoaded = True
            Dim resourceLocater As System.Uri = New System.Uri("/DorneNor;component/vistas/frmactivofijoregistra.xaml", System.UriKind.Relative)
            System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

End Class
