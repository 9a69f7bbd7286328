' Wraps each value of an enum type with a display text taken from its DescriptionAttribute, or the
' member name when there is none, and returns that text from ToString so the values can be bound
' to lists. The collection constructor walks Enum.GetValues once and adds one descriptor per
' returned value, in that order.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Public Class EnumDescriptor(Of TEnum As Structure)
    Private _description As String
    Private _value As TEnum

    Public ReadOnly Property Description As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Value As TEnum
        Get
            Return _value
        End Get
    End Property

    Public Sub New(ByVal value As TEnum)
        _value = value
        _description = GetEnumDescription(value)
    End Sub

    Private Shared Function GetEnumDescription(ByVal enumValue As TEnum) As String
        ' The attribute is looked up on the enum field whose name matches the value's ToString,
        ' with inherit False.
        Dim attributes As DescriptionAttribute() = CType(enumValue.GetType().GetField(enumValue.ToString()).GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attributes.Length = 0 Then
            Return enumValue.ToString()
        Else
            ' When several DescriptionAttributes are present only the first one is used.
            Return attributes(0).Description
        End If
    End Function

    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class

Public Class EnumDescriptorCollection(Of T As Structure)
    Inherits Collection(Of EnumDescriptor(Of T))

    Public Sub New()
        For Each enumValue As T In [Enum].GetValues(GetType(T))
            Items.Add(New EnumDescriptor(Of T)(enumValue))
        Next
    End Sub
End Class
