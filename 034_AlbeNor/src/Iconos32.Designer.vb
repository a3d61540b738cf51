Option Strict On
Option Explicit On

Imports System

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "18.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Public Class Iconos32
	
	Private Shared resourceMan As Global.System.Resources.ResourceManager
	
	Private Shared resourceCulture As Global.System.Globalization.CultureInfo
	
	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
	Friend Sub New()
		MyBase.New
	End Sub
	
	'''<summary>
	'''  Returns the cached ResourceManager instance used by this class.
	'''</summary>
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
		Get
			If Object.ReferenceEquals(resourceMan, Nothing) Then
				Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AlbeNor.Iconos32", GetType(Iconos32).Assembly)
				resourceMan = temp
			End If
			Return resourceMan
		End Get
	End Property
	
	'''<summary>
	'''  Overrides the current thread's CurrentUICulture property for all
	'''  resource lookups using this strongly typed resource class.
	'''</summary>
	<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Shared Property Culture() As Global.System.Globalization.CultureInfo
		Get
			Return resourceCulture
		End Get
		Set
			resourceCulture = value
		End Set
	End Property
	
	Public Shared ReadOnly Property Aceptar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Aceptar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Agregar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Agregar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Buscar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Buscar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Carpeta_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Carpeta_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Cerrar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Cerrar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodigoBarras_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("CodigoBarras_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Conectar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Conectar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Eliminar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Eliminar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property ExportExcel_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("ExportExcel_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property ExportPdf_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("ExportPdf_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Filtro_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Filtro_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Guardar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Guardar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Huella_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Huella_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Imagen_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Imagen_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Imprimir_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Imprimir_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Limpiar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Limpiar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Notas_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Notas_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Refrescar_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Refrescar_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
	
	Public Shared ReadOnly Property Remover_32x32() As System.Drawing.Bitmap
		Get
			Dim obj As Object = ResourceManager.GetObject("Remover_32x32", resourceCulture)
			Return CType(obj,System.Drawing.Bitmap)
		End Get
	End Property
End Class
