' Models a product license with its client, company and user limits, enabled modules, last
' validation date and allowed offline days. It also holds the status text and the billing and
' electronic settings. Modulo pairs a module number with its name.
Imports Newtonsoft.Json

Public Class Licencia
    Property Guid As String
    Property Cliente As ClienteContrato
    Property CantEmpresas As Integer
    Property CantUsuarios As Integer
    Property Modulos As List(Of Modulo)

    Property FechaValidacion As Date

    Property MaxCantidadDiasOffline As Integer
    Property Estado As String
    ReadOnly Property EstadoLicencia As EstadosLicencia
        Get
            ' Only the exact text ACTIVO maps to ACTIVO; any other value, Nothing included, maps
            ' to INACTIVO.
            Select Case Estado
                Case "ACTIVO"
                    Return EstadosLicencia.ACTIVO
                Case "INACTIVO"
                    Return EstadosLicencia.INACTIVO
                Case Else
                    Return EstadosLicencia.INACTIVO
            End Select
        End Get
    End Property
    Property EstadoRazon As String

    Property FacturacionParametros As Object
    Property ConfigParametros As ConfiguracionElectronica
End Class

Public Class Modulo
    Property Modulo As Integer
    Property Nombre As String
End Class
