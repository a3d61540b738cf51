' Handles the events of the third-party registration form: grid setup with a "Quitar" context
' action, cascading country, department and municipality pickers, switching a record between
' natural and juridical person, and Enter-key navigation. Each address block (document issue,
' birth, residence, juridical) uses the same cascade: a country change reloads its department
' list, and a department change reloads its municipality list. Establishments and relations are
' edited through shared fields, TerceroEstabActual and TerceroRelacionActual. Set* loads one into
' the controls, Get* writes the controls back into that same instance, and Limpiar* replaces it
' with a new one. Contacts, by contrast, are saved row by row from the grid.
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports ZalvaBex
Imports System.Web.UI.WebControls
Imports System.Windows.Controls
Imports DevExpress.Xpo
Imports DevExpress.Xpf.Grid
Imports System.ComponentModel
Imports SolvoTra
Imports DevExpress.Xpf.TreeView
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Core
Imports System.Windows.Documents

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico


#Region "Metodos Grilla Terceros Contacto"
    ''' <summary>
    ''' Defines the contact grid's columns and appends a "Quitar" action. CodigoContacto is bound
    ''' but hidden, and every other column is editable in place. Each call adds one more menu item
    ''' to AccionesMenu.
    ''' </summary>
    Private Sub CrearGrillaGridContactosTercero()
        gridContactos.IsEnabled = True
        gridContactos.MostrarFiltroGeneral = False
        gridContactos.Titulo = "Contactos"

        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoContacto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Visible = False})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cargo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Telefonos", .Titulo = "Telefonos", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True, .Editable = True, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Celular", .Titulo = "Celular", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True, .Editable = True, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Email", .Titulo = "Email", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Editable = True})
        gridContactos.Columnas = listaColumnas

        ' Eliminar Item 
        Dim menuQuitarContacto As New DevExpress.Xpf.Bars.BarButtonItem
        menuQuitarContacto.Content = "Quitar"
        menuQuitarContacto.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarContacto.ItemClick, AddressOf MenuQuitarContactoTercero_ItemClick
        gridContactos.AccionesMenu.Add(menuQuitarContacto)
    End Sub

    ''' <summary>
    ''' Does nothing when no row is selected. Otherwise it asks for confirmation and deletes only on
    ''' Yes.
    ''' </summary>
    Private Sub MenuQuitarContactoTercero_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim terceroContactoActual As ClienteContacto = gridContactos.ItemSeleccionado
        If Not IsNothing(terceroContactoActual) Then
            If PeldenixMensaje.Mostrar("Desea eliminar el contacto del tercero actual?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                EliminarContactoTercero(terceroContactoActual)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the verification digit when the DV field gets focus, reading from whichever block
    ''' (natural or juridical) is active. An existing DV is never overwritten. If the identification
    ''' type does not parse, TryParse leaves tpidentf at 0, so no digit is calculated.
    ''' </summary>
    Private Sub txbDv_EntraControl(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim valDv As String = IIf(rbnNatural.IsChecked, txbDv.ValordelControl, txbDvJuridica.ValordelControl)
        If String.IsNullOrWhiteSpace(valDv) Then
            Dim nro As Object = IIf(rbnNatural.IsChecked, txbNumeroIdentificacion.ValordelControl, txbNumeroIdentificacionJuridica.ValordelControl)
            Dim tpidentf As Integer = 0
            If rbnNatural.IsChecked = True Then
                Integer.TryParse(txbTipoIdentificacion.ValordelControl, tpidentf)
            Else
                Integer.TryParse(txbTipoIdentificacionJuridica.ValordelControl, tpidentf)
            End If

            ' The digit is computed only for identification type 31 with a non-blank number. It is
            ' written to the DV field of the same block the number came from.
            If tpidentf = 31 AndAlso Not String.IsNullOrWhiteSpace(nro) Then
                If rbnNatural.IsChecked = True Then
                    txbDv.ValordelControl = Helpers.CalculoDigitoVerificacion(nro)
                Else
                    txbDvJuridica.ValordelControl = Helpers.CalculoDigitoVerificacion(nro)
                End If
            End If
        End If

    End Sub
#End Region

#Region "Pais Relacionados"

    ''' <summary>
    ''' Column set for a public-entity grid. Nit uses format "0", so it shows as a plain integer
    ''' with no group separators or decimals.
    ''' </summary>
    Private Function GetColumnasEntidadPublica() As ListaColumnaGrilla

        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Nit", .Titulo = "Nit", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0", .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "CodigoEntidad", .Titulo = "Codigo CGN", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "NombreEntidad", .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Vigente", .Titulo = "Vigente", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center})
        Return listaColumnas

    End Function

    ''' <summary>
    ''' Filters the loaded department list by country code. It returns Nothing instead of an empty
    ''' list, so callers must test IsNothing before binding.
    ''' </summary>
    Private Function DepartamentosPorPais(pais As String) As List(Of Departamentos)

        Dim departamentos As List(Of Departamentos) = ListaDepartamentos.Where(Function(item) item.CodigoPais = pais).ToList

        If departamentos.Count <= 0 Then
            Return Nothing
        End If

        Return departamentos

    End Function

    ''' <summary>
    ''' The current department and municipality values are cleared before the new list is bound, so
    ''' a value from the previous country cannot remain selected. When the country has no
    ''' departments, or no country is selected, both dependent lists are emptied.
    ''' </summary>
    Private Sub txbPaisExpDocumento_CambioValor(sender As Object, e As EditValueChangedEventArgs)

        Dim pais As Pais = txbPaisExpDocumento.ItemSeleccionado
        If Not IsNothing(pais) Then
            Me.txbDepartamento.ValordelControl = Nothing
            Me.txbMunicipio.ValordelControl = Nothing
            Dim listaDepartamentos As List(Of Departamentos) = DepartamentosPorPais(pais.Codigo)
            If Not IsNothing(listaDepartamentos) Then
                txbDepartamento.ListaDatos = listaDepartamentos
            Else
                txbDepartamento.ListaDatos = Nothing
                txbMunicipio.ListaDatos = Nothing
            End If

        Else
            txbDepartamento.ListaDatos = Nothing
            txbMunicipio.ListaDatos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same cascade as the document-issue country, applied to the birth-place department and
    ''' municipality controls.
    ''' </summary>
    Private Sub txbPaisNacimiento_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim pais As Pais = txbPaisNacimiento.ItemSeleccionado
        If Not IsNothing(pais) Then
            Me.txbDepNacimiento.ValordelControl = Nothing
            Me.txbMunNacimiento.ValordelControl = Nothing
            Dim listaDepartamentos As List(Of Departamentos) = DepartamentosPorPais(pais.Codigo)
            If Not IsNothing(listaDepartamentos) Then
                txbDepNacimiento.ListaDatos = listaDepartamentos
            Else
                txbDepNacimiento.ListaDatos = Nothing
                txbMunNacimiento.ListaDatos = Nothing
            End If
        Else
            txbDepNacimiento.ListaDatos = Nothing
            txbMunNacimiento.ListaDatos = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same cascade, applied to the residence department and municipality controls.
    ''' </summary>
    Private Sub txbPaisResidencia_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim pais As Pais = txbPaisResidencia.ItemSeleccionado
        If Not IsNothing(pais) Then
            Me.txbDepResidencia.ValordelControl = Nothing
            Me.txbMunResidencia.ValordelControl = Nothing
            Dim listaDepartamentos As List(Of Departamentos) = DepartamentosPorPais(pais.Codigo)
            If Not IsNothing(listaDepartamentos) Then
                txbDepResidencia.ListaDatos = listaDepartamentos
            Else
                txbDepResidencia.ListaDatos = Nothing
                txbMunResidencia.ListaDatos = Nothing
            End If
        Else
            txbDepResidencia.ListaDatos = Nothing
            txbMunResidencia.ListaDatos = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same cascade, applied to the juridical-person department and municipality controls.
    ''' </summary>
    Private Sub txbPaisJuridica_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim pais As Pais = txbPaisJuridica.ItemSeleccionado
        If Not IsNothing(pais) Then
            Me.txbDepJuridica.ValordelControl = Nothing
            Me.txbMunJuridica.ValordelControl = Nothing
            Dim listaDepartamentos As List(Of Departamentos) = DepartamentosPorPais(pais.Codigo)
            If Not IsNothing(listaDepartamentos) Then
                txbDepJuridica.ListaDatos = listaDepartamentos
            Else
                txbDepJuridica.ListaDatos = Nothing
                txbMunJuridica.ListaDatos = Nothing
            End If
        Else
            txbDepJuridica.ListaDatos = Nothing
            txbMunJuridica.ListaDatos = Nothing
        End If
    End Sub

#End Region

#Region "Departamento Municipio Relacionado"

    ''' <summary>
    ''' Filters municipalities by department code. As with departments, it returns Nothing on no
    ''' match, which leaves the bound picker with no list.
    ''' </summary>
    Private Function MunicipiosPorDepartamento(departamento As String) As List(Of Municipios)

        Dim municipios As List(Of Municipios) = listaMunicipios.Where(Function(item) item.CodigoDepartamento = departamento).ToList
        If municipios.Count <= 0 Then
            Return Nothing
        End If
        Return municipios

    End Function

    ''' <summary>
    ''' When a department is picked, the municipality value is cleared and the list reloaded. With
    ''' no department, the list is emptied but the municipality value is left as it is.
    ''' </summary>
    Private Sub TxbDepartamento_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim dep As Departamentos = txbDepartamento.ItemSeleccionado
        If Not IsNothing(dep) Then
            txbMunicipio.ValordelControl = Nothing
            txbMunicipio.ListaDatos = MunicipiosPorDepartamento(dep.CodigoDepartamento)
        Else
            txbMunicipio.ListaDatos = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Department-to-municipality cascade for the birth-place block.
    ''' </summary>
    Private Sub TxbDepNacimiento_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim dep As Departamentos = txbDepNacimiento.ItemSeleccionado
        If Not IsNothing(dep) Then
            txbMunNacimiento.ValordelControl = Nothing
            txbMunNacimiento.ListaDatos = MunicipiosPorDepartamento(dep.CodigoDepartamento)
        Else
            txbMunNacimiento.ListaDatos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Department-to-municipality cascade for the residence block.
    ''' </summary>
    Private Sub TxbDepResidencia_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim dep As Departamentos = txbDepResidencia.ItemSeleccionado
        If Not IsNothing(dep) Then
            txbMunResidencia.ValordelControl = Nothing
            txbMunResidencia.ListaDatos = MunicipiosPorDepartamento(dep.CodigoDepartamento)
        Else
            txbMunResidencia.ListaDatos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Department-to-municipality cascade for the juridical block.
    ''' </summary>
    Private Sub TxbDepJuridica_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim dep As Departamentos = txbDepJuridica.ItemSeleccionado
        If Not IsNothing(dep) Then
            txbMunJuridica.ValordelControl = Nothing
            txbMunJuridica.ListaDatos = MunicipiosPorDepartamento(dep.CodigoDepartamento)
        Else
            txbMunJuridica.ListaDatos = Nothing
        End If
    End Sub

#End Region

#Region "Boton Salir"
    ''' <summary>
    ''' Closes the window hosting this control, passing Nothing as the first argument.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "CambioPersona"
    ''' <summary>
    ''' Copies the shared data from the active person type into the other block, then checks the
    ''' other radio button and focuses its identification type. Numeric fields go through TryParse,
    ''' so an unparsable or empty country, department, type or number arrives on the other side as
    ''' 0. If neither radio button is checked, only EditoNombre is reset.
    ''' </summary>
    Private Sub BtnCambioPersona_Click(sender As Object, e As RoutedEventArgs)
        'Cambio persona natural a juridica
        If rbnNatural.IsChecked = True Then

            Dim primerNombre As String = txbPrimerNombre.ValordelControl
            Dim segundoNombre As String = txbSegundoNombre.ValordelControl
            Dim primerApellido As String = txbPrimerApellido.ValordelControl
            Dim segundoApellido As String = txbSegundoApellido.ValordelControl

            Dim tipoIdentificacion As Integer = 0
            Dim identificacion As Long = 0

            Dim paisResidencia As Integer = 0
            Dim deptoResidencia As Integer = 0

            Dim email As String = txbEmail.ValordelControl
            Dim nombre As String
            Dim direccion As String = txbDireccion.ValordelControl

            Integer.TryParse(txbPaisResidencia.ValordelControl, paisResidencia)
            Integer.TryParse(txbDepResidencia.ValordelControl, deptoResidencia)
            Integer.TryParse(txbTipoIdentificacion.ValordelControl, tipoIdentificacion)
            Long.TryParse(txbNumeroIdentificacion.ValordelControl, identificacion)

            ' The four name parts are joined with single spaces and only the ends are trimmed. For
            ' example, "Ana", "", "Ruiz", "" gives "Ana  Ruiz", keeping two spaces where the empty
            ' part was.
            nombre = (primerNombre & " " & segundoNombre & " " & primerApellido & " " & segundoApellido).Trim
            txbNombreJuridico.ValordelControl = nombre
            txbTipoIdentificacionJuridica.ValordelControl = tipoIdentificacion
            txbNumeroIdentificacionJuridica.ValordelControl = identificacion
            txbPaisJuridica.ValordelControl = paisResidencia
            txbDepJuridica.ValordelControl = deptoResidencia
            txbEmailJuridica.ValordelControl = email
            txbDireccionJuridica.ValordelControl = direccion
            rbnJuridica.IsChecked = True
            txbTipoIdentificacionJuridica.Enfocar()

            ' Cambio persona Juridica a Natural
        ElseIf (rbnJuridica.IsChecked = True) Then

            Dim nombre As Object = txbNombreJuridico.ValordelControl

            Dim tipoIdentificacion As Integer = 0
            Dim identificacion As Long = 0

            Dim paisResidencia As Integer = 0
            Dim deptoResidencia As Integer = 0

            Dim email As String = txbEmailJuridica.ValordelControl
            Dim direccion As String = txbDireccionJuridica.ValordelControl

            Integer.TryParse(txbPaisJuridica.ValordelControl, paisResidencia)
            Integer.TryParse(txbDepJuridica.ValordelControl, deptoResidencia)
            Integer.TryParse(txbTipoIdentificacionJuridica.ValordelControl, tipoIdentificacion)
            Long.TryParse(txbNumeroIdentificacionJuridica.ValordelControl, identificacion)

            ' The whole juridical name is copied into the first surname only if the user left the
            ' juridical name field since the last switch. Otherwise the natural-person name fields
            ' keep their values.
            If EditoNombre Then
                txbPrimerApellido.ValordelControl = nombre
            End If

            txbEmail.ValordelControl = email
            txbPaisResidencia.ValordelControl = paisResidencia
            txbDepResidencia.ValordelControl = deptoResidencia
            txbTipoIdentificacion.ValordelControl = tipoIdentificacion
            txbNumeroIdentificacion.ValordelControl = identificacion
            txbDireccion.ValordelControl = direccion

            rbnNatural.IsChecked = True
            txbTipoIdentificacion.Enfocar()
        End If


        ' Resetting here means each switch needs a fresh exit from the juridical name field before
        ' the name is carried back again.
        EditoNombre = False

    End Sub

    ''' <summary>
    ''' Leaving the juridical name field blanks every natural-person name part except the first
    ''' surname. It then sets EditoNombre, so the next switch back puts the full juridical name into
    ''' the first surname alone.
    ''' </summary>
    Private Sub TxbNombreJuridico_SaleControl(sender As Object, e As EventArgs)
        txbPrimerNombre.ValordelControl = ""
        txbSegundoNombre.ValordelControl = ""
        txbSegundoApellido.ValordelControl = ""
        EditoNombre = True
    End Sub
#End Region

#Region "Enter Tecla"

    ''' <summary>
    ''' Enter in the postal code field moves focus to the save button through
    ''' Helpers.EnfocarControlAsync.
    ''' </summary>
    Private Sub txbCodigoPostal_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Every committed row edit in the contact grid is saved at once. There is no separate save
    ''' step for contacts.
    ''' </summary>
    Private Sub GridContactos_EditaValorFila(sender As Object, e As RowEventArgs)
        Dim contacto As ClienteContacto = e.Row
        GuardarContactosTercero(contacto)
    End Sub

    ''' <summary>
    ''' New grid rows start linked to the current third party. TerceroActual must therefore be set
    ''' before the user can add a contact.
    ''' </summary>
    Private Sub GridContactos_AgregarFila(sender As Object, e As AddingNewEventArgs)
        e.NewObject = New ClienteContacto With {.Cliente = TerceroActual.Identificacion}
    End Sub

    ''' <summary>
    ''' Enter in the juridical observations field also jumps to the save button.
    ''' </summary>
    Private Sub txbObservacionJuridica_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If

    End Sub

    ''' <summary>
    ''' On Enter, a non-blank municipality code shorter than three characters is left-padded with
    ''' zeros: "5" becomes "005" and "12" becomes "012". Codes of three or more characters are left
    ''' unchanged.
    ''' </summary>
    Private Sub TxbMunicipio_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Dim control As PeldenixBusq = sender
            Dim valorControl = control.ValordelControl
            If Not String.IsNullOrWhiteSpace(valorControl) Then
                If valorControl.Length < 3 Then
                    valorControl = valorControl.PadLeft(3, "0"c)
                    control.ValordelControl = valorControl
                End If
            End If
        End If

    End Sub

#End Region

#Region "Expande Tercero"
    ''' <summary>
    ''' The image's menu shows only while the pointer is over it. MouseLeave hides it again.
    ''' </summary>
    Private Sub ImgTercero_MouseEnter(sender As Object, e As MouseEventArgs)
        imgTercero.ShowMenu = True
    End Sub

    Private Sub ImgTercero_MouseLeave(sender As Object, e As MouseEventArgs)
        imgTercero.ShowMenu = False
    End Sub

#End Region
#Region "NoBbaseSaludable"


    ''' <summary>
    ''' The grid is shown only when the combo's value converts to the string "True". Any other
    ''' value, including Nothing (which converts to ""), collapses it.
    ''' </summary>
    Private Sub txbResponsableNoBaseSaludable_ComboSelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs)
        If Convert.ToString(txbResponsableNoBaseSaludable.ValordelControl) = "True" Then
            GridImptosSaludables.Visibility = Visibility.Visible
        Else
            GridImptosSaludables.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Unchecks every entry, then rebinds. Setting Datos to Nothing first means the grid sees a
    ''' change when the same list instance is assigned back.
    ''' </summary>
    Private Sub LimpiarNoBaseSaludable()
        ListaImpNoBaseSaludables.ForEach(Sub(x) x.Seleccionado = False)
        GridImptosSaludables.Datos = Nothing
        GridImptosSaludables.Datos = ListaImpNoBaseSaludables
    End Sub

#End Region

#Region "Grilla GridEstablecimientoscomercio"
    ''' <summary>
    ''' Sets up the establishments grid with a single "Quitar" action. No columns are defined here.
    ''' Each call appends another menu item.
    ''' </summary>
    Private Sub CrearGrillaGridEstablecimientosTercero()
        gridEstablecimientosComercio.IsEnabled = True
        gridEstablecimientosComercio.MostrarFiltroGeneral = False
        gridEstablecimientosComercio.Titulo = "Establecimientos de Comercio"

        ' Eliminar Item 
        Dim menuQuitarEstabTercero As New DevExpress.Xpf.Bars.BarButtonItem
        menuQuitarEstabTercero.Content = "Quitar"
        menuQuitarEstabTercero.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarEstabTercero.ItemClick, AddressOf MenuQuitarEstabTercero_ItemClick
        gridEstablecimientosComercio.AccionesMenu.Add(menuQuitarEstabTercero)



    End Sub
    ''' <summary>
    ''' Deletes the selected establishment only after a Yes confirmation. With no selection it does
    ''' nothing.
    ''' </summary>
    Private Sub MenuQuitarEstabTercero_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim terceroEstabActual As ClienteEstab = gridEstablecimientosComercio.ItemSeleccionado
        If Not IsNothing(terceroEstabActual) Then
            If PeldenixMensaje.Mostrar("Desea eliminar el registro del establecimiento de comercio actual?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                EliminarEstablecimientoTercero(terceroEstabActual)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the form into TerceroEstabActual and returns that same instance, not a copy. Each
    ''' text field that is Nothing is stored as "". Cliente is always set to the current third
    ''' party's identification, and CodigoEstablecimiento is not read from the form.
    ''' </summary>
    Private Function GetTerceroEstab() As ClienteEstab
        If Not IsNothing(txbNomEstab.ValordelControl) Then
            TerceroEstabActual.Nombre = txbNomEstab.ValordelControl
        Else
            TerceroEstabActual.Nombre = ""
        End If

        If Not IsNothing(txbBarrioEstab.ValordelControl) Then
            TerceroEstabActual.Barrio = txbBarrioEstab.ValordelControl
        Else
            TerceroEstabActual.Barrio = ""
        End If

        If Not IsNothing(txbDireccionEstab.ValordelControl) Then
            TerceroEstabActual.Direccion = txbDireccionEstab.ValordelControl
        Else
            TerceroEstabActual.Direccion = ""
        End If

        If Not IsNothing(txbCiudadEstab.ValordelControl) Then
            TerceroEstabActual.Ciudad = txbCiudadEstab.ValordelControl
        Else
            TerceroEstabActual.Ciudad = ""
        End If

        TerceroEstabActual.Cliente = TerceroActual.Identificacion

        If Not IsNothing(txbCelularEstab.ValordelControl) Then
            TerceroEstabActual.Celular = txbCelularEstab.ValordelControl
        Else
            TerceroEstabActual.Celular = ""
        End If
        If Not IsNothing(txbTelefonoEstab.ValordelControl) Then
            TerceroEstabActual.Telefonos = txbTelefonoEstab.ValordelControl
        Else
            TerceroEstabActual.Telefonos = ""
        End If


        Return TerceroEstabActual
    End Function
    ''' <summary>
    ''' Makes the given establishment the shared current one and shows its fields. It also stamps
    ''' the current third party onto it, so later saves stay tied to this form's record.
    ''' </summary>
    Private Sub SetTerceroEstab(TerceroEstab As ClienteEstab)
        TerceroEstabActual = TerceroEstab
        txbCodigoEstab.ValordelControl = TerceroEstabActual.CodigoEstablecimiento
        txbNomEstab.ValordelControl = TerceroEstabActual.Nombre
        txbDireccionEstab.ValordelControl = TerceroEstabActual.Direccion
        txbBarrioEstab.ValordelControl = TerceroEstabActual.Barrio
        txbCiudadEstab.ValordelControl = TerceroEstabActual.Ciudad
        TerceroEstabActual.Cliente = TerceroActual.Identificacion
        txbCelularEstab.ValordelControl = TerceroEstabActual.Celular
        txbTelefonoEstab.ValordelControl = TerceroEstabActual.Telefonos
    End Sub
    ''' <summary>
    ''' Saves whatever TerceroEstabActual holds after copying the form into it. After a grid
    ''' selection this updates the selected establishment. After LimpiarTerceroEstab it saves a new
    ''' one.
    ''' </summary>
    Private Sub BtnAgregarEstab_Click(sender As Object, e As RoutedEventArgs)
        Dim terceroEstablecimientoActual As ClienteEstab = GetTerceroEstab()
        GuardarEstablecimientoTercero(terceroEstablecimientoActual)
    End Sub

    ''' <summary>
    ''' Loading the selected row makes the grid's own object the one later edited by
    ''' GetTerceroEstab. Field changes therefore touch that row's object before it is saved.
    ''' </summary>
    Private Sub GridEstablecimientosComercio_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridEstablecimientosComercio.ItemSeleccionado) Then
            TerceroEstabActual = gridEstablecimientosComercio.ItemSeleccionado
            SetTerceroEstab(TerceroEstabActual)
        End If
    End Sub
    ''' <summary>
    ''' Replaces the shared instance, so the next save does not modify the establishment that was
    ''' last selected. The code field is set to Nothing while the others get "".
    ''' </summary>
    Private Sub LimpiarTerceroEstab()
        TerceroEstabActual = New ClienteEstab
        txbCodigoEstab.ValordelControl = Nothing
        txbNomEstab.ValordelControl = ""
        txbDireccionEstab.ValordelControl = ""
        txbBarrioEstab.ValordelControl = ""
        txbCiudadEstab.ValordelControl = ""
        txbCelularEstab.ValordelControl = ""
        txbTelefonoEstab.ValordelControl = ""
    End Sub

#End Region

#Region "Relacion Terceros"
    ''' <summary>
    ''' Sets up the relations grid with a confirm-and-delete "Quitar" action. Each call appends
    ''' another menu item.
    ''' </summary>
    Private Sub CrearGrillaRelacionTerceros()
        gridRelacionTerceros.IsEnabled = True
        gridRelacionTerceros.MostrarFiltroGeneral = False
        gridRelacionTerceros.Titulo = "Tercero Relacion"

        ' Eliminar Item 
        Dim menuQuitarRelacionTercero As New DevExpress.Xpf.Bars.BarButtonItem
        menuQuitarRelacionTercero.Content = "Quitar"
        menuQuitarRelacionTercero.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menuQuitarRelacionTercero.ItemClick, AddressOf MenuQuitarRelacionTercero_ItemClick
        gridRelacionTerceros.AccionesMenu.Add(menuQuitarRelacionTercero)
    End Sub

    ''' <summary>
    ''' Removes the selected relation only on a Yes confirmation. With no selection it does nothing.
    ''' </summary>
    Private Sub MenuQuitarRelacionTercero_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim terceroRelacion As ClienteRelacion = gridRelacionTerceros.ItemSeleccionado
        If Not IsNothing(terceroRelacion) Then
            If PeldenixMensaje.Mostrar("Desea eliminar la relacion con el tercero?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                EliminarRelacionTercero(terceroRelacion)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the form into TerceroRelacionActual and saves it. The result is new or an update
    ''' depending on whether Limpiar or Set ran last.
    ''' </summary>
    Private Sub BtnAgregarRelacionTer_Click(sender As Object, e As RoutedEventArgs)
        Dim terceroRelacion As ClienteRelacion = GetTerceroRelacion()
        GuardarTerceroRelacion(terceroRelacion)
    End Sub

    ''' <summary>
    ''' Starts a new relation and unlocks the related third party field, which SetTerceroRelacion
    ''' locks, then focuses it for entry.
    ''' </summary>
    Private Sub LimpiarTerceroRelacion()
        TerceroRelacionActual = New ClienteRelacion
        cbxTipoRelacion.ValordelControl = Nothing
        txbTerceroRelaciona.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        txbTerceroRelaciona.SoloLectura = False
        txbTerceroRelaciona.Enfocar()
    End Sub

    ''' <summary>
    ''' Fills the shared relation from the form. A missing type becomes "", the owner is the current
    ''' third party, and the comment is copied as is, Nothing included.
    ''' </summary>
    Private Function GetTerceroRelacion() As ClienteRelacion
        If Not IsNothing(cbxTipoRelacion.ValordelControl) Then
            TerceroRelacionActual.TipoRelacion = cbxTipoRelacion.ValordelControl
        Else
            TerceroRelacionActual.TipoRelacion = ""
        End If

        TerceroRelacionActual.Identificacion = TerceroActual.Identificacion
        Dim texto As String = txbTerceroRelaciona.ValordelControl
        ' TryParse writes straight into the field. Blank or non-numeric text leaves the related
        ' identification at 0.
        Long.TryParse(texto, TerceroRelacionActual.TerceroRelacionIdentificacion)

        TerceroRelacionActual.Comentario = txbComentario.ValordelControl

        Return TerceroRelacionActual
    End Function

    ''' <summary>
    ''' Shows an existing relation and makes the related third party read-only, so only its type and
    ''' comment can be edited before saving.
    ''' </summary>
    Private Sub SetTerceroRelacion(terceroRelacion As ClienteRelacion)
        TerceroRelacionActual = terceroRelacion
        cbxTipoRelacion.ValordelControl = TerceroRelacionActual.TipoRelacion
        txbTerceroRelaciona.ValordelControl = TerceroRelacionActual.TerceroRelacionIdentificacion
        txbComentario.ValordelControl = TerceroRelacionActual.Comentario
        txbTerceroRelaciona.SoloLectura = True
    End Sub
#End Region

End Class
