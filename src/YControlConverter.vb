' Limits the properties shown for a component to a fixed allowlist of names.
' GetPropertiesSupported returns True so that hosts ask GetProperties for the filtered set.
Imports System.ComponentModel

Public Class YControlConverter
    Inherits TypeConverter

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes As Attribute()) As PropertyDescriptorCollection
        ' 要顯示的屬性名稱
        Dim allowedProperties As String() = {"Tag", "UseCtrlResize", "TopLevelSize", "_SelectAllOption",
            "_MaxLength_Replace_ToByte", "_Combobox_DropDownWidth",
            "_Spread_DropDownWidth", "GenerateMember", "Modifiers", "Name"}

        ' 獲取原始的屬性集合
        Dim originalProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(context.Instance)

        ' 使用 List 來收集允許的屬性描述符
        Dim filteredPropertiesList As New List(Of PropertyDescriptor)()

        ' 遍歷屬性，檢查是否在允許的屬性名單中
        For Each prop As PropertyDescriptor In originalProperties
            ' Names must match exactly. Allowed names the instance lacks are simply absent, and
            ' the kept properties stay in their original order.
            If allowedProperties.Contains(prop.Name) Then
                filteredPropertiesList.Add(prop)
            End If
        Next

        ' 將 List 轉換為 PropertyDescriptorCollection 返回
        Return New PropertyDescriptorCollection(filteredPropertiesList.ToArray())
    End Function

End Class
