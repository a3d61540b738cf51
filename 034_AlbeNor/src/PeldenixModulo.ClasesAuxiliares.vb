Imports System.Runtime.InteropServices
Partial Public Class PeldenixModulo
End Class

Public Class ErrorDatosLocales
    Public Property ListaTablasError As List(Of ErrorDatosLocales)

    ''' <summary>
    ''' The list is created here so a new instance never has it as Nothing.
    ''' </summary>
    Public Sub New()
        ListaTablasError = New List(Of ErrorDatosLocales)
    End Sub

    Public Property MensajeError As String

    Public Property NombreTabla As String

    Public Property RutaConsutla As String
End Class
Public Class DatosTablaLocal
    Public Property Id As String

    Public Property NombreTabla As String

End Class

Public Class PeldenixModuloSuperior
    Private _barManager As DevExpress.Xpf.Bars.BarManager
    Private _mainMenu As DevExpress.Xpf.Bars.Bar

    Public Event MenuItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)

    Public Sub New(barManager As DevExpress.Xpf.Bars.BarManager)
        _barManager = barManager

        ' Reuses the manager's main menu if one exists; otherwise creates and registers a new one.
        If _barManager.MainMenu Is Nothing Then
            _mainMenu = New DevExpress.Xpf.Bars.Bar()
            _mainMenu.IsMainMenu = True
            _barManager.Bars.Add(_mainMenu)
        Else
            _mainMenu = _barManager.MainMenu
        End If
    End Sub

    Public Sub CrearMenusDesdeJson(modulos As List(Of PeldenixModulo))
        Dim permisos = PermisoSistema.GetPermisosSistema()

        Dim permisosValidados As HashSet(Of String) = New HashSet(Of String)(
        permisos.Where(Function(p) p.Valido).Select(Function(p) $"{p.Menu}|{p.Parametros}")
    )

        ' Limpiar el MainMenu antes de agregar nuevos elementos
        _mainMenu.ItemLinks.Clear()
        For Each modulo In modulos
            ' Crear una nueva BarSubItem para el módulo
            Dim moduloItem As New DevExpress.Xpf.Bars.BarSubItem() With {
                .Content = modulo.Nombre
            }

            ' Cargar la imagen en Base64 para el submenú del módulo
            If Not String.IsNullOrEmpty(modulo.Base64Icon) Then
                moduloItem.Glyph = ConvertBase64ToImageSource(modulo.Base64Icon)
            End If

            ' Recorrer cada categoría en ListaCategorias para crear una BarSubItem
            For Each categoria In modulo.ListaCategorias
                Dim categoriaItem As New DevExpress.Xpf.Bars.BarSubItem() With {
                    .Content = categoria.Titulo
                }

                ' Cargar la imagen en Base64 para el submenú de la categoría
                If Not String.IsNullOrEmpty(categoria.Base64Icon) Then
                    categoriaItem.Glyph = ConvertBase64ToImageSource(categoria.Base64Icon)
                End If

                ' Recorrer cada menú en ListaMenus para crear un BarButtonItem
                For Each menu In categoria.ListaMenus
                    ' Lookup key for this option. Formulario "F" with Parametro "2" gives "F|2",
                    ' and an empty Parametro gives "F|".
                    Dim Permiso = $"{menu.Formulario}|{menu.Parametro}"

                    Dim tienePermiso = permisosValidados.Contains(Permiso)

                    Dim menuItem As New DevExpress.Xpf.Bars.BarButtonItem() With {
                        .Content = menu.Titulo
                    }

                    ' Cargar la imagen en Base64 para el ítem del menú
                    If Not String.IsNullOrEmpty(menu.Base64Icon) Then
                        menuItem.Glyph = ConvertBase64ToImageSource(menu.Base64Icon)
                    End If

                    ' Asignar el manejador de evento y la ruta del Menu como Tag
                    AddHandler menuItem.ItemClick, AddressOf OnMenuItemClick
                    ' The Tag holds the whole menu object so MenuItemClick subscribers can read it
                    ' from the clicked item.
                    menuItem.Tag = menu
                    ' Options without permission are still added to the menu, just disabled, so
                    ' the user sees the whole structure.
                    menuItem.IsEnabled = tienePermiso
                    ' Agregar el BarButtonItem de la opción al submenú de la categoría
                    categoriaItem.ItemLinks.Add(menuItem)
                Next

                ' Agregar la subcategoría con los submenús de opciones al submenú del módulo
                moduloItem.ItemLinks.Add(categoriaItem)
            Next

            ' Agregar el submenú del módulo al MainMenu
            _mainMenu.ItemLinks.Add(moduloItem)
        Next
    End Sub

    Private Function ConvertBase64ToImageSource(base64String As String) As System.Windows.Media.ImageSource
        If String.IsNullOrEmpty(base64String) Then
            Return Nothing
        End If

        Try
            ' Drops any data-URI prefix such as "data:image/png;base64,". With no comma IndexOf
            ' returns -1, so +1 gives 0 and the whole string is decoded.
            Dim imageBytes As Byte() = Convert.FromBase64String(base64String.Substring(base64String.IndexOf(",") + 1))
            Using stream As New IO.MemoryStream(imageBytes)
                Dim bitmapImage As New System.Windows.Media.Imaging.BitmapImage()
                bitmapImage.BeginInit()
                ' OnLoad reads all pixels during EndInit, so the image stays valid after the Using
                ' block disposes the stream.
                bitmapImage.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad
                bitmapImage.StreamSource = stream
                bitmapImage.EndInit()
                ' A frozen image is read-only and can be used from threads other than the one that
                ' created it.
                bitmapImage.Freeze()
                Return bitmapImage
            End Using
        Catch ex As Exception
            ' Manejar error si la imagen Base64 es inválida
            Return Nothing
        End Try
    End Function


    Private Sub OnMenuItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' Generar el evento MenuItemClick al que se puede suscribir la ventana que usa el control
        RaiseEvent MenuItemClick(sender, e)
    End Sub
End Class
Public Class Validacion
    Enum MapType
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum

    <DllImportAttribute("user32.dll", EntryPoint:="ToUnicode")>
    Public Shared Function ToUnicode(
        ByVal wVirtKey As UInt32,
        ByVal wScanCode As UInt32,
        ByVal lpKeyState As Byte(),
        <OutAttribute(), MarshalAs(UnmanagedType.LPWStr)>
        ByVal pwszBuff As System.Text.StringBuilder,
        ByVal cchBuff As Int32,
        ByVal wFlags As UInt32) As Integer
    End Function

    <DllImportAttribute("user32.dll", EntryPoint:="GetKeyboardState")>
    Public Shared Function GetKeyboardState(
        ByVal lpKeyState As Byte()) As Boolean
    End Function

    <DllImportAttribute("user32.dll", EntryPoint:="MapVirtualKey")>
    Public Shared Function MapVirtualKey(
        ByVal uCode As UInt32,
        ByVal uMapType As MapType) As UInteger
    End Function

    ''' <summary>
    ''' Setting Handled suppresses the character. Backspace is let through so the user can still
    ''' delete.
    ''' </summary>
    Public Shared Sub PremiteSoloNumeros(e As System.Windows.Forms.KeyPressEventArgs)
        'La variable "e" nos proporciona datos de la pulsación de tecla, así que sólo tenemos que ver si es numérico
        If (Char.IsNumber(e.KeyChar) = False) Then
            'En caso de que no sea un número entra en este condicional, que sólo se abre en caso de que el código de tecla no coincida con el de borrar
            If (e.KeyChar <> Convert.ToChar(System.Windows.Forms.Keys.Back)) Then 'Keys.Back es la constante del sistema para borrar un carácter
                'Si llegamos a esta línea de código es que han pulsado una tecla no válida y establecemos la propiedad que gestiona esta decisión a True
                e.Handled = True
            End If
        End If
    End Sub

    Public Shared Sub PremiteSoloNumerosConPunto(e As System.Windows.Forms.KeyPressEventArgs)
        'La variable "e" nos proporciona datos de la pulsación de tecla, así que sólo tenemos que ver si es numérico
        If (Char.IsNumber(e.KeyChar) = False) Then
            'En caso de que no sea un número entra en este condicional, que sólo se abre en caso de que el código de tecla no coincida con el de borrar
            If (e.KeyChar <> Convert.ToChar(System.Windows.Forms.Keys.Back) And e.KeyChar <> ".") Then 'Keys.Back es la constante del sistema para borrar un carácter
                'Si llegamos a esta línea de código es que han pulsado una tecla no válida y establecemos la propiedad que gestiona esta decisión a True
                e.Handled = True
            End If
        End If
    End Sub

    Public Shared Function GetCharFromKey(ByVal key As System.Windows.Input.Key) As Char
        Dim ch As Char = " "c

        Dim virtualKey As Integer = System.Windows.Input.KeyInterop.VirtualKeyFromKey(key)
        ' GetKeyboardState needs a 256-byte array, one entry per virtual key.
        Dim keyboardState As Byte() = New Byte(255) {}
        GetKeyboardState(keyboardState)

        Dim scanCode As UInteger = MapVirtualKey(CType(virtualKey, UInteger), MapType.MAPVK_VK_TO_VSC)
        ' The capacity is passed to ToUnicode as the buffer size, and some keys produce two
        ' characters.
        Dim stringBuilder As New System.Text.StringBuilder(2)

        Dim result As Integer = ToUnicode(CType(virtualKey, UInteger), scanCode, keyboardState, stringBuilder, stringBuilder.Capacity, 0)
        ' -1 (dead key) and 0 (no translation) leave the default space. Any positive count returns
        ' only the first character.
        Select Case result

            Case -1
            Case 0
            Case 1
                ch = stringBuilder(0)
            Case Else
                ch = stringBuilder(0)

        End Select

        Return ch
    End Function
End Class
Public Class Application
    Inherits System.Windows.Application

    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            ' A new AssemblyInfo is built on each access.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

    ''' <summary>
    ''' Método de manejo de evento
    ''' </summary>
    Private Sub OnAppStartup_UpdateThemeName(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs)
        ' Startup fires before the StartupUri window is created, so the saved theme applies to the
        ' first window.
        DevExpress.Xpf.Core.ApplicationThemeHelper.UpdateApplicationThemeName()
    End Sub

End Class
