''' <summary>
''' Extends ActivoCatalogo with life figures and accounting fields, so one object carries the
''' catalog record plus calculated values. It has no logic.
''' </summary>
Public Class CalculaActivoFijo
    Inherits ActivoCatalogo

    Public Property VidaUtil As Integer
    Public Property VidaUtilNIIF As Integer
    '********** CAMPOS PARA CONTABILIDAD ******************
    Public Property GrupoCon As Integer
    Public Property NombreGrupo As String
    Public Property CtaVrHis As String
    Public Property FormaPV As Integer
    Public Property CtaPVal As String
    Public Property CtaGPVal As String
    Public Property Sucursal As Integer
    Public Property FormaPierdeValor As String
    Public Property VrHistorico As Decimal
    Public Property Devaluacion As Decimal
    Public Property VrDepreCal As Decimal
    ''' <summary>
    ''' Single, unlike the Integer life fields, so fractions fit, subject to binary rounding.
    ''' </summary>
    Public Property VidaUtilCal As Single
    '******************************************************
End Class
