''' <summary>
''' The filter values of GetPlanDeCuentas, in the order of its parameters (T1 Codigo ... T12
''' ManejaCC), as read by the account predicates of ApiContabilidad.en.
''' </summary>
Public Class FiltroPlanCuentas(Of T1, T2, T3, T4, T5, T6, T7, T8, T9, T10, T11, T12)
    Public Property Detalla As T4
    Public Property EsDeMovimiento As T5
    Public Property Nivel As T7
    Public Property EsDeAnticipos As T8
    Public Property EsDeBancos As T9
    Public Property EsDeAportes As T10
    Public Property EsDisponible As T11
    Public Property ManejaCC As T12
End Class
