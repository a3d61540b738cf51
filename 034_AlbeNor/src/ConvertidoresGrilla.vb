Imports System.ComponentModel
Imports System.Globalization
Imports DevExpress.Xpf.Grid

''' <summary>
''' Reads a grid option given as "True"/"False" (as older screens write it) as the value of its
''' enum; any other text is read as the enum's names.
''' </summary>
Public MustInherit Class ConvertidorEnumSiNo
    Inherits EnumConverter

    Private ReadOnly _valorSi As Object
    Private ReadOnly _valorNo As Object

    Protected Sub New(tipo As Type, valorSi As Object, valorNo As Object)
        MyBase.New(tipo)
        _valorSi = valorSi
        _valorNo = valorNo
    End Sub

    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
        Dim si As Boolean
        If TypeOf value Is String AndAlso Boolean.TryParse(CStr(value).Trim(), si) Then Return If(si, _valorSi, _valorNo)
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class

''' <summary>PeldenixGrilla.PermiteAgregarFilas: True is a new-item row at the bottom, False none.</summary>
Public Class ConvertidorPosicionFilaNueva
    Inherits ConvertidorEnumSiNo
    Public Sub New()
        MyBase.New(GetType(NewItemRowPosition), NewItemRowPosition.Bottom, NewItemRowPosition.None)
    End Sub
End Class

''' <summary>PeldenixGrilla.AutoGenerarColumnas: True adds a column per field of the rows, False none.</summary>
Public Class ConvertidorGenerarColumnas
    Inherits ConvertidorEnumSiNo
    Public Sub New()
        MyBase.New(GetType(AutoGenerateColumnsMode), AutoGenerateColumnsMode.AddNew, AutoGenerateColumnsMode.None)
    End Sub
End Class
