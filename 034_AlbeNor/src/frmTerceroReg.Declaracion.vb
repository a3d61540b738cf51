Imports DevExpress.Mvvm.Native
Imports DevExpress.Pdf.Native
Imports DevExpress.Printing.Core
Imports DevExpress.Xpo.DB
Imports DevExpress.XtraPrinting.BarCode
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports BelneLio.api.General
Imports SolvoTra
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico


End Class
