' Reads and writes public instance properties by case-insensitive name through compiled
' expression-tree delegates. The delegates are cached in concurrent dictionaries keyed by the
' type's full name and the property's declared name, so differently cased requests share one
' delegate. SetPropertyValue first coerces the value to the property type, and both public methods
' wrap any failure, including a null target, in a FUTUREException with the original as inner
' exception.
Imports System.Linq.Expressions
Imports System.Collections.Concurrent
Imports System.Reflection

Public Module ExpressionGetSetModule

    Private ReadOnly setterCache As New ConcurrentDictionary(Of String, [Delegate])()
    Private ReadOnly getterCache As New ConcurrentDictionary(Of String, [Delegate])()

    Public Function GetPropertyValue(target As Object, propertyName As String) As Object
        Try
            Dim targetType As Type = target.GetType()
            ' IgnoreCase lets "oilrate" find OilRate; properties differing only in case make
            ' GetProperty throw AmbiguousMatchException, wrapped like any other error.
            Dim propInfo = targetType.GetProperty(propertyName, BindingFlags.[Public] Or BindingFlags.Instance Or
                                          BindingFlags.IgnoreCase)

            If propInfo Is Nothing Then Throw New FUTUREException($"Property '{propertyName}' not found.")
            If Not propInfo.CanRead Then Throw New FUTUREException($"Property '{propertyName}' not readable.")

            Dim key As String = $"{targetType.FullName}.{propInfo.Name}"
            ' Concurrent first calls may run the factory more than once, but only one delegate is
            ' stored.
            Dim getter = DirectCast(getterCache.GetOrAdd(key, Function(k) CreateGetter(targetType, propInfo)), Func(Of Object, Object))

            Return getter(target)
        Catch ex As Exception
            Throw New FUTUREException($"Error encountered on getting property '{propertyName}' from '{target?.ToString}'", ex)
        End Try
    End Function

    Private Function CreateGetter(targetType As Type, propInfo As PropertyInfo) As Func(Of Object, Object)
        Dim p = Linq.Expressions.Expression.Parameter(GetType(Object), "target")
        ' Casts the argument to the concrete type, reads the property and boxes the result as
        ' Object.
        Return Linq.Expressions.Expression.Lambda(Of Func(Of Object, Object))(
        Linq.Expressions.Expression.Convert(
            Linq.Expressions.Expression.Property(Linq.Expressions.Expression.Convert(p, targetType), propInfo),
            GetType(Object)), p).Compile()
    End Function


    Public Sub SetPropertyValue(target As Object, propertyName As String, value As Object)
        Try
            Dim targetType As Type = target.GetType()
            Dim propInfo = targetType.GetProperty(propertyName,
                                                  BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If propInfo Is Nothing Then Throw New FUTUREException($"Property '{propertyName}' not found.")
            If Not propInfo.CanWrite Then Throw New FUTUREException($"Property '{propertyName}' not writable.")

            ' Runs before the setter because the delegate only casts or unboxes, so the value must
            ' already be of the property type.
            value = CoerceValue(value, propInfo.PropertyType)

            Dim key As String = $"{targetType.FullName}.{propInfo.Name}"
            Dim setter = DirectCast(setterCache.GetOrAdd(key, Function(k) CreateSetter(targetType, propInfo)), Action(Of Object, Object))
            setter(target, value)
        Catch ex As Exception
            Throw New FUTUREException($"Error encountered on setting property '{propertyName}' to '{value?.ToString}' on '{target?.ToString}'",
                                      ex)
        End Try
    End Sub

    ''' <summary>
    ''' A Nullable target reduces to its underlying type, so "5" for an Integer? property becomes a
    ''' boxed 5 that the setter unboxes into the nullable; a Nothing value is returned unchanged.
    ''' </summary>
    Private Function CoerceValue(value As Object, targetType As Type) As Object
        'Although this method tries to be universal, there are cases you may still need to overload this method with your own case-specific implementation.

        If value Is Nothing Then
            Return Nothing
        End If

        'simply checks for cases when target type is the same as or inherited from the type of value.
        If targetType.IsAssignableFrom(value.GetType) Then
            Return value
        End If

        'a nullable target is coerced to its underlying type
        targetType = If(Nullable.GetUnderlyingType(targetType), targetType)

        'Special case: coerces strings to Boolean, Enum, or a numeric type
        If TypeOf value Is String Then
            Dim strVal As String = DirectCast(value, String).Trim()

            If targetType Is GetType(Boolean) Then
                Dim result As Boolean
                ' TryParse takes True and False in any case, 1/yes/y and 0/no/n are extra
                ' spellings after trimming, and anything else, such as "2", throws
                ' FormatException.
                If Boolean.TryParse(strVal, result) Then Return result

                Select Case strVal.ToLowerInvariant()
                    Case "1", "yes", "y"
                        Return True
                    Case "0", "no", "n"
                        Return False
                    Case Else
                        Throw New FormatException($"Cannot convert '{strVal}' to Boolean.")
                End Select
            ElseIf targetType.IsEnum Then
                ' Accepts member names in any case and numeric strings.
                Return [Enum].Parse(targetType, strVal, ignoreCase:=True)
            End If

            ' ChangeType without a format provider uses the current culture, so numeric separators
            ' depend on it.
            Return Convert.ChangeType(strVal, targetType)
        End If

        'handles cases when the value is internally convertable to the targetType
        Return Convert.ChangeType(value, targetType)
    End Function

    Private Function CreateSetter(targetType As Type, propInfo As PropertyInfo) As Action(Of Object, Object)
        Dim pTarget = Linq.Expressions.Expression.Parameter(GetType(Object), "target")
        Dim pValue = Linq.Expressions.Expression.Parameter(GetType(Object), "value")

        Dim castTarget = Linq.Expressions.Expression.Convert(pTarget, targetType)
        'the property type is known at compile-time, so a convertion only called for once when the expression is created
        Dim castValue = Linq.Expressions.Expression.Convert(pValue, propInfo.PropertyType)

        ' Builds the assignment target.Property = value, compiled once per cache key.
        Dim body = Linq.Expressions.Expression.Assign(Linq.Expressions.Expression.[Property](castTarget, propInfo), castValue)
        Return Linq.Expressions.Expression.Lambda(Of Action(Of Object, Object))(body, pTarget, pValue).Compile()
    End Function

End Module
