Imports Microsoft.Win32

''' <summary>
''' Values this library keeps for the current Windows user under HKCU\SOFTWARE\PeldenixSQL
''' (e.g. "LicenceData", the last licence Validacion got from the service).
''' </summary>
Public Class RegistrySource
    Private Const Clave As String = "SOFTWARE\PeldenixSQL"

    Public Shared Sub SetValue(nombre As String, valor As String)
        Using reg = Registry.CurrentUser.CreateSubKey(Clave)
            reg.SetValue(nombre, valor)
        End Using
    End Sub
End Class
