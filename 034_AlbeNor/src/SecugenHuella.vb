Imports SecuGen.FDxSDKPro.Windows

''' <summary>
''' Lector de huella SecuGen (FDx SDK Pro): the SecuGen twin of DigitalPersonaHuella. The reading is
''' the raw grey image (one byte per pixel) and the Feature an ANSI 378 template.
''' </summary>
Public Class SecugenHuella

    ''' <summary>
    ''' Lista de dispositivos de huellas SecuGen conectados al sistema
    ''' </summary>
    Public Shared Function GetDevicesSecugen() As List(Of DispositivoHuella)
        Dim Devices As New List(Of DispositivoHuella)
        Dim manager As New SGFingerPrintManager
        If manager.EnumerateDevice() <> SGFPMError.ERROR_NONE Then Return Devices
        For i As Integer = 0 To manager.NumberOfDevice - 1
            Dim info As New SGFPMDeviceList
            If manager.GetEnumDeviceInfo(i, info) = SGFPMError.ERROR_NONE Then
                Devices.Add(New DispositivoHuella With {
                    .Id = info.DevID.ToString(),
                    .Serial = If(info.DevSN Is Nothing, "", System.Text.Encoding.ASCII.GetString(info.DevSN).TrimEnd(ChrW(0))),
                    .Nombre = info.DevName.ToString(),
                    .Marca = MarcaDispositivoHuella.SecuGen,
                    .ObjetoLector = info})
            End If
        Next
        Return Devices
    End Function

    ''' <summary>
    ''' Captura la huella: opens the device, reads the image and builds its template.
    ''' </summary>
    ''' <returns>True when LecturaHuella and Feature hold the capture; False with ErrorLector set otherwise.</returns>
    Public Shared Function CapturarHuella(DeviceHuella As DispositivoHuella) As Boolean
        Dim info As SGFPMDeviceList = DeviceHuella.ObjetoLector
        Dim manager As New SGFingerPrintManager
        Dim resultado As Integer = manager.Init(info.DevName)
        If resultado = SGFPMError.ERROR_NONE Then resultado = manager.OpenDevice(info.DevID)
        If resultado <> SGFPMError.ERROR_NONE Then
            DeviceHuella.ErrorLector = "No se pudo abrir el lector SecuGen (" & resultado & ")"
            Return False
        End If
        Try
            Dim datos As New SGFPMDeviceInfoParam
            resultado = manager.GetDeviceInfo(datos)
            Dim imagen(datos.ImageWidth * datos.ImageHeight - 1) As Byte
            If resultado = SGFPMError.ERROR_NONE Then resultado = manager.GetImage(imagen)
            Dim plantilla(399) As Byte
            If resultado = SGFPMError.ERROR_NONE Then
                manager.SetTemplateFormat(SGFPMTemplateFormat.ANSI378)
                resultado = manager.CreateTemplate(imagen, plantilla)
            End If
            If resultado <> SGFPMError.ERROR_NONE Then
                DeviceHuella.ErrorLector = "Error capturando la huella (" & resultado & ")"
                Return False
            End If
            DeviceHuella.Width = datos.ImageWidth
            DeviceHuella.Height = datos.ImageHeight
            DeviceHuella.LecturaHuella = imagen
            DeviceHuella.Feature = plantilla
            Return True
        Finally
            manager.CloseDevice()
        End Try
    End Function

    ''' <summary>
    ''' Crear el Bitmap con la imagen capturada (one grey byte per pixel, row by row).
    ''' </summary>
    Public Shared Function CreateBitmap(imgData As Byte(), ancho As Integer, alto As Integer) As System.Drawing.Bitmap
        Dim result As New System.Drawing.Bitmap(ancho, alto)
        For x As Integer = 0 To ancho - 1
            For y As Integer = 0 To alto - 1
                Dim c As Integer = imgData(y * ancho + x)
                result.SetPixel(x, y, System.Drawing.Color.FromArgb(c, c, c))
            Next
        Next
        Return result
    End Function
End Class
