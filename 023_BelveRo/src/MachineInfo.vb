Imports System.Management
Imports Microsoft.Win32

Public Class MachineInfo
    ''' <summary>
    ''' Returns the first non-null SerialNumber among Win32_PhysicalMedia instances, trimmed. It
    ''' gives "None" if every instance lacks one, or an empty string if there are no instances.
    ''' </summary>
    Public Shared Function GetHddSerial2() As String
        Dim sn As String = ""
        Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
        Dim cont As Integer = 0

        For Each mo As ManagementObject In mos.Get()
            If mo("SerialNumber") Is Nothing Then
                sn = "None"
            Else
                sn = mo("SerialNumber").ToString()
                Exit For
            End If
        Next

        Return sn.Trim()
    End Function
    ''' <summary>
    ''' Same first-non-null search over Win32_DiskDrive. Under On Error Resume Next, a null
    ''' PNPDeviceID or Model fails in ToString and is skipped, and the loop still exits with the
    ''' serial already stored.
    ''' </summary>
    Public Shared Function GetHddSerial() As String
        On Error Resume Next
        Dim sn As String = ""
        Dim modelo As String = ""
        Dim devID As String = ""
        Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        Dim cont As Integer = 0
        For Each mo As ManagementObject In mos.Get()
            If mo("SerialNumber") Is Nothing Then
                sn = "None"
            Else
                sn = mo("SerialNumber").ToString()
                devID = mo("PNPDeviceID").ToString()
                modelo = mo("Model").ToString()
                Exit For
            End If
        Next
        Return sn.Trim()
    End Function
    ''' <summary>
    ''' Board serial by the same first-non-null rule; unlike GetHddSerial, WMI errors here reach the
    ''' caller.
    ''' </summary>
    Public Shared Function GetBoardSerial() As String


        Dim sn As String = ""
        Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_BaseBoard")
        Dim cont As Integer = 0

        For Each mo As ManagementObject In mos.Get()
            If mo("SerialNumber") Is Nothing Then
                sn = "None"
            Else
                sn = mo("SerialNumber").ToString()
                Exit For
            End If
        Next
        Return sn.Trim()
    End Function

    ''' <summary>
    ''' Sums Capacity in bytes across all memory modules and divides by 1024 three times. For
    ''' example, two 8589934592-byte modules give 17179869184 / 1073741824 = 16, returned as "16
    ''' GB"; any exception yields "0 GB".
    ''' </summary>
    Public Shared Function GetRamCant() As String
        Try
            Dim CapacidadtotalRAM As Decimal = 0
            Dim cantidadRam As String = String.Empty
            Dim objMC As ManagementClass = New ManagementClass("Win32_PhysicalMemory")
            Dim objMOC As ManagementObjectCollection = objMC.GetInstances
            For Each objMO As ManagementObject In objMOC
                CapacidadtotalRAM += Convert.ToDecimal(objMO.Properties("Capacity").Value)
            Next
            ' Decimal division keeps fractions, so 1610612736 bytes prints as "1.5 GB".
            Dim respGb = (((CapacidadtotalRAM / 1024) / 1024) / 1024).ToString
            Return respGb + " GB"
        Catch ex As Exception
            Return "0 GB"
        End Try

    End Function

    Public Shared Function GetProcesadorModelo() As String
        ' Reads the name of the first processor entry from the registry; returns Nothing when the
        ' key or the value is missing.
        Dim reg = Registry.LocalMachine.OpenSubKey("Hardware\Description\System\CentralProcessor\0", RegistryKeyPermissionCheck.ReadSubTree)
        If reg IsNot Nothing Then
            If reg.GetValue("ProcessorNameString") IsNot Nothing Then
                Dim cpu As String = reg.GetValue("ProcessorNameString").ToString()
                Return cpu
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Joins Caption, OSArchitecture and CSDVersion with ';'. A missing field is left out, and
    ''' CSDVersion gets no trailing separator, so the number of parts varies.
    ''' </summary>
    Public Shared Function GetSistemaOperativo() As String

        Dim so As String = ""
        Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher("select * from Win32_OperatingSystem")

        For Each mo As ManagementObject In mos.Get()
            If mo("Caption") IsNot Nothing Then
                so &= mo("Caption").ToString() + ";"
            End If
            If mo("OSArchitecture") IsNot Nothing Then
                so &= mo("OSArchitecture").ToString() + ";"
            End If
            If mo("CSDVersion") IsNot Nothing Then
                so &= mo("CSDVersion").ToString()
            End If
        Next

        Return so
    End Function

    Public Shared Function GetUsuarioWindows() As String
        ' Uses the machine name, not the user's domain, as the part before the backslash.
        Dim user = Environment.MachineName + "\" + Environment.UserName
        Return user
    End Function


End Class
