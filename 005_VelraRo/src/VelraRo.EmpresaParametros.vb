''' <summary>
''' Groups one company's budget parameters: identifying codes, five on/off policy flags and two
''' lists of sections and funding sources. The lists have no initializer, so they stay Nothing until
''' a caller assigns them, and code that loops over them must check first.
''' </summary>
Public Class EmpresaParametrosPresupuesto

    Public Property Id As Integer
    Public Property Empresa As Integer
    Public Property CodigoEntidad As String
    Public Property TipoCatalogoPTO As Integer
    Public Property AmbitoAplicacion As Integer
    Public Property SectorPresupuestal As Integer
    Public Property SeccionPresupuestal As String


    Public Property ObligaEquilibrio As Boolean
    Public Property ObligaDefinirProductos As Boolean
    Public Property ManejaPresupuestoXUnidadesEjecutoras As Boolean
    Public Property ControlaSaldosXUnidadesEjecutoras As Boolean
    Public Property UsaSeccionesPresupuestales As Boolean

    Public Property ListaSeccionesPresupuestales As List(Of SeccionPresupuestal)
    Public Property ListaFuentesPresupuestales As List(Of FuentePresupuestalEmpresa)

End Class

Public Class FuentePresupuestalEmpresa
    Public Property CodFuenteF As String
    Public Property NomFuente As String
    Public Property Habilitado As Boolean
    Public Property Valor As Decimal
End Class
