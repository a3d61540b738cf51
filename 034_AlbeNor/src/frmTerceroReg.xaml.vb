' Partial user control implementing IObserver and IFormularioDinamico, holding a Long document
' value, fixed modal size constants and two frmCarteraLiviana references.
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

    Private _DocumentoTercero As Long
    ''' <summary>
    ''' Public constants, so other code can read the 870 by 600 size without an instance.
    ''' </summary>
    Public Const modalWidth As Integer = 870
    Public Const modalHeight As Integer = 600
    Private formCuentaCobrar As frmCarteraLiviana
    Private formCuentaPagar As frmCarteraLiviana

End Class
