'''<summary>
'''Clase frmPopUpCrearGestion.
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPopUpCrearGestion
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector
    
    '''<summary>
    '''Elemento cbxTipoGestion.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents cbxTipoGestion As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Elemento txbDescripcion.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents txbDescripcion As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Elemento cbxTipoCompromiso.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents cbxTipoCompromiso As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Elemento txbObservacionCompromiso.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents txbObservacionCompromiso As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Elemento TxbFechaCompromiso.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents TxbFechaCompromiso As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Elemento chbEnvioEmail.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents chbEnvioEmail As System.Windows.Controls.CheckBox
    
    '''<summary>
    '''Elemento chbAdjuntoCartera.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents chbAdjuntoCartera As System.Windows.Controls.CheckBox
    
    '''<summary>
    '''Elemento btnCerrar.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents btnCerrar As System.Windows.Controls.Button
    
    '''<summary>
    '''Elemento btnGuardar.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents btnGuardar As System.Windows.Controls.Button
    
    '''<summary>
    '''Elemento lbGuardar.
    '''</summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1823:AvoidUnusedPrivateFields")>  _
    Friend WithEvents lbGuardar As System.Windows.Controls.Label
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/ZentaVo;component/vistas/informesconsultas/frmpopupcreargestion.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\..\Vistas\InformesConsultas\frmPopUpCrearGestion.xaml",1)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1800:DoNotCastUnnecessarily")>  _
    Sub System_Windows_Markup_IComponentConnector_Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            
            #ExternalSource("..\..\..\Vistas\InformesConsultas\frmPopUpCrearGestion.xaml",1)
            AddHandler CType(target,frmPopUpCrearGestion).Loaded, New System.Windows.RoutedEventHandler(AddressOf Me.UserControl_Loaded)
            
            #End ExternalSource
            Return
        End If
        If (connectionId = 2) Then
            Me.cbxTipoGestion = CType(target,Global.AlbeNor.PeldenixTexto)
            Return
        End If
        If (connectionId = 3) Then
            Me.txbDescripcion = CType(target,Global.AlbeNor.PeldenixTexto)
            Return
        End If
        If (connectionId = 4) Then
            Me.cbxTipoCompromiso = CType(target,Global.AlbeNor.PeldenixTexto)
            Return
        End If
        If (connectionId = 5) Then
            Me.txbObservacionCompromiso = CType(target,Global.AlbeNor.PeldenixTexto)
            Return
        End If
        If (connectionId = 6) Then
            Me.TxbFechaCompromiso = CType(target,Global.AlbeNor.PeldenixTexto)
            Return
        End If
        If (connectionId = 7) Then
            Me.chbEnvioEmail = CType(target,System.Windows.Controls.CheckBox)
            AddHandler Me.chbEnvioEmail.Checked, New System.Windows.RoutedEventHandler(AddressOf Me.OpcionEnvioEmail)
            AddHandler Me.chbEnvioEmail.Unchecked, New System.Windows.RoutedEventHandler(AddressOf Me.OpcionEnvioEmail)
            Return
        End If
        If (connectionId = 8) Then
            Me.chbAdjuntoCartera = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.btnCerrar = CType(target,System.Windows.Controls.Button)
            AddHandler Me.btnCerrar.Click, New System.Windows.RoutedEventHandler(AddressOf Me.btnCerrar_Click)
            Return
        End If
        If (connectionId = 10) Then
            Me.btnGuardar = CType(target,System.Windows.Controls.Button)
            AddHandler Me.btnGuardar.Click, New System.Windows.RoutedEventHandler(AddressOf Me.btnGuardar_Click)
            Return
        End If
        If (connectionId = 11) Then
            Me.lbGuardar = CType(target,System.Windows.Controls.Label)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
