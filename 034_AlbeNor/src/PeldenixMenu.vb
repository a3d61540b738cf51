' Describes one menu entry as JSON-serializable properties, leaving Modulo, Categoria and Icono
' out of serialization. Icono builds its image from Base64Icon each time it is read.
' GetUserControl finds an assembly path, either from the object's NombreCompilado or from its
' Modulo. It then loads that assembly and creates the exported type named by Formulario.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports Newtonsoft.Json
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Public Class PeldenixMenu

    Property CodigoTran As String

    Property Formulario As String

    <JsonIgnore>
    Property Modulo As PeldenixModulo

    Property NombreCompilado As String

    ReadOnly Property ModuloId As String
        Get
            If Not IsNothing(Modulo) Then
                ' The module number becomes an Integer and is then converted implicitly to the
                ' String return type. With no Modulo, the result is Nothing.
                Return Convert.ToInt32(CInt(Modulo.Modulo))
            Else
                Return Nothing
            End If
        End Get
    End Property

    Property Titulo As String

    <JsonIgnore>
    ReadOnly Property Icono As ImageSource
        Get
            ' Decoded again on every read, with no caching.
            Return Helpers.CreateBitmapSourceFromGdiBitmap(Helpers.Base64StringToBitmap(Base64Icon))
        End Get
    End Property


    Private Shared Function BitmapImage2Bitmap(bitmapImage As System.Windows.Media.Imaging.BitmapImage) As Bitmap

        ' The Bitmap is copied before the stream is disposed at End Using, so the returned image
        ' does not depend on the closed stream.
        Using outStream As MemoryStream = New MemoryStream()
            Dim enc As System.Windows.Media.Imaging.BitmapEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder
            enc.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapImage))
            enc.Save(outStream)
            Dim bitmap As Bitmap = New Bitmap(outStream)
            Return New Bitmap(bitmap)
        End Using
    End Function

    Property CodMenuPadre As String

    <JsonIgnore>
    Property Categoria As PeldenixCategoria

    Property Descripcion As String

    Property AccesoRapido As Boolean

    ''' <summary>
    ''' Defaults to a single window.
    ''' </summary>
    Property MaxCantVentanas As Integer = 1

    Property CodInstanciaActual As String

    Property Parametro As String

    Property NumeroTransaccion As Integer

    Property EnDesarrolloBeta As Boolean

    Property RequiereInventario As Boolean

    Property MostrarSoloEnModoCloud As Boolean

    Property OcultarEnModoCloud As Boolean

    Property Base64Icon As String


    ''' <summary>
    ''' Takes Object and uses late binding, so any object exposing Formulario, and Modulo when
    ''' needed, can be passed.
    ''' </summary>
    Public Shared Function GetUserControl(menu As Object) As UserControl

        Dim propiedad As PropertyInfo = menu.GetType().GetProperty("NombreCompilado")

        Dim NombreCompilado As String

        ' If the property is missing, blank or whitespace, the module's NombreCompilado is used.
        If IsNothing(propiedad) Then
            NombreCompilado = menu.Modulo.NombreCompilado
        Else
            Dim nombreCompiladoDesdeMenu As String = Convert.ToString(propiedad.GetValue(menu))

            If Not String.IsNullOrWhiteSpace(nombreCompiladoDesdeMenu) Then
                NombreCompilado = nombreCompiladoDesdeMenu
            Else
                NombreCompilado = menu.Modulo.NombreCompilado
            End If
        End If

        ' A relative name is resolved against the process's current directory.
        Dim ensamblado As Assembly = Assembly.LoadFile(Path.GetFullPath(NombreCompilado))
        Dim tiposExportados As Type() = ensamblado.GetExportedTypes()

        For Each tipoExportado As Type In tiposExportados
            ' Matches the simple type name exactly, with case counted and namespace ignored. The
            ' first match is created through its parameterless constructor.
            If (tipoExportado.Name = menu.Formulario) Then
                Return Activator.CreateInstance(tipoExportado)
            End If
        Next

        ' Nothing when no exported type has that name.
        Return Nothing
    End Function
End Class
