Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports DevExpress.CodeParser
Imports PeldenixFramework
Imports AlbeNor.PeldenixOBJ
Imports BelneLio.Modelos.TiposDatos
Imports ZalvaBex.Modelos.SFD
Imports PeldenixOffline
Imports BelneLio.Modelos.TerceroPELDENIX
Imports ZalvaBex.Modelos.DianOBJ
Imports ZalvaBex.Modelos.DSFutura
Imports VelraRo.Servidor
Imports ElreNor.Modelos
Imports BelneLio.Modelos.GeoLoc
Imports SolvoTra
Imports DevExpress.Xpf.Bars

Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl

#Region " CONTROLES"

#End Region

End Class
