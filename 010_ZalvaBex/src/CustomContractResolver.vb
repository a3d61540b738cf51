' Makes Newtonsoft.Json omit each property whose current value is Nothing by attaching a
' ShouldSerialize check as each contract property is built.
Imports Newtonsoft.Json.Serialization
Imports System.Reflection
Imports Newtonsoft.Json

Public Class CustomContractResolver
    Inherits DefaultContractResolver
    Protected Overrides Function CreateProperty(member As MemberInfo, memberSerialization As MemberSerialization) As JsonProperty
        Dim prop As JsonProperty = MyBase.CreateProperty(member, memberSerialization)
        ' The lambda runs per instance at write time, so it checks the value then, not when the
        ' contract is cached.
        prop.ShouldSerialize = Function(instance) ShouldSerializeProperty(member, instance)
        Return prop
    End Function
    Private Function ShouldSerializeProperty(member As MemberInfo, instance As Object) As Boolean
        Dim prop = TryCast(member, PropertyInfo)
        If prop IsNot Nothing Then
            Dim propValue = prop.GetValue(instance)
            Return propValue IsNot Nothing
        End If
        ' Non-property members such as fields are always written.
        Return True
    End Function
End Class
