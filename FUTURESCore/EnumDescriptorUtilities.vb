Public Module EnumDescriptorUtilities

    ''' <summary>
    ''' Gets an arrayof Descriptions for a give Enum
    ''' </summary>
    ''' <typeparam name="TEnum">The type of the enum</typeparam>
    ''' <returns>An array of resulting descriptions</returns>
    Public Function GetEnumDescriptions(Of TEnum As Structure)() As String()
        Dim enumDescriptions As New List(Of String)()
        ' Descriptions come in Enum.GetValues order, which is sorted by underlying value and not
        ' by declaration order.
        For Each enumValue As TEnum In [Enum].GetValues(GetType(TEnum))
            enumDescriptions.Add(GetEnumDescription(enumValue))
        Next
        Return enumDescriptions.ToArray()
    End Function

    ''' <summary>
    ''' Gets the Descriptor for a given TEnum Enumeration value.
    ''' </summary>
    ''' <typeparam name="TEnum">The type of the enum</typeparam>
    ''' <param name="enumVal">The value of the enumeration member to look up</param>
    ''' <returns>The description of the enumeration value</returns>
    <Runtime.CompilerServices.Extension>
    Public Function GetEnumDescription(Of TEnum As Structure)(enumVal As TEnum) As String
        Return New EnumDescriptor(Of TEnum)(enumVal).Description
    End Function

    ''' <summary>
    ''' Tries to look up the enumeration value for a given description.
    ''' </summary>
    ''' <typeparam name="TEnum">The type of the enum</typeparam>
    ''' <param name="description"> The textual description to parse.</param>
    ''' <param name="returnValue">The return value (if found).</param>
    ''' <returns>True if the text was successfully parsed; false otherwise</returns>
    ''' <remarks>Description text is compared in a case-insensitive manner.</remarks>
    Public Function TryParseEnumDescription(Of TEnum As Structure)(ByVal description As String, ByRef returnValue As TEnum) As Boolean
        Dim stringComparison As StringComparison = StringComparison.OrdinalIgnoreCase
        ' The first value whose description matches wins. On a miss, returnValue is left unchanged
        ' and False is returned.
        For Each enumValue As TEnum In [Enum].GetValues(GetType(TEnum))
            Dim desc As String = New EnumDescriptor(Of TEnum)(enumValue).Description
            If desc.Equals(description, stringComparison) Then
                returnValue = enumValue
                Return True
            End If
        Next
        Return False
    End Function

End Module
