' Pairs a retention type with a third-party attribute. Id simply mirrors Codigo, and
' NombreAtributo turns the stored integer into a readable name.
Imports VelraRo.BelneLio

Public Class MatrizRetencion

    Public Property Codigo As Integer
    Public Property TipoRetencion As Integer
    Public Property Atributo As Integer
    Public Property NombreTipo As String
    Public ReadOnly Property Id As Integer
        Get
            Return Me.Codigo
        End Get
    End Property

    Public ReadOnly Property NombreAtributo As String
        Get
            ' CType to the enum does not check that the value is defined, so any stored integer is
            ' passed on to NombreDe.
            Return AtributoTerceroHelper.NombreDe(CType(Me.Atributo, AtributoTercero))
        End Get
    End Property


End Class
