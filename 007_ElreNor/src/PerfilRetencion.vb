' Describes a retention profile: code, name, active flag, last update date and its configuration
' entries. VigenteTexto shows the flag as "Vigente" or "Inactivo".
Imports VelraRo
Imports VelraRo.BelneLio
Imports System.Collections.Generic

Public Class PerfilRetencion
  
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Vigente As Boolean    
    Public Property FechaUltActualizacion As Date
    ''' <summary>
    ''' As New gives each instance its own empty list, so entries can be added without a null check.
    ''' </summary>
    Public Property PerfilConfig As New List(Of PerfilRetencionConfiguracion)

    Public ReadOnly Property VigenteTexto() As String
        Get
            Return If(Me.Vigente = False, "Inactivo", "Vigente")
        End Get
    End Property

End Class
