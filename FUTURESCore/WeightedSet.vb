' Keeps one summed weight per entity: Add merges an ItemWeightPair into the dictionary, adding its
' weight onto any weight already stored. Delete empties the dictionary and leaves it Nothing, so
' Add must not follow it.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

'''<summary> Implements a set of Entitys with weights.</summary>
Public Class WeightedSet(Of T As Entity)
	Public InternalDictionary As Dictionary(Of T, DoubleFluidSet)
	
	Public Sub Add(ByVal NewEntry As ItemWeightPair(Of T))
		Dim KeyData As T = NewEntry.Item
		If InternalDictionary.ContainsKey(KeyData) Then
			Dim currentWeight As DoubleFluidSet = InternalDictionary(KeyData)
			' A repeated key keeps its single entry, and the new weight is summed onto it with the
			' DoubleFluidSet + operator.
			InternalDictionary(KeyData) = currentWeight + NewEntry.Weight
		Else
			InternalDictionary.Add(NewEntry.Item, NewEntry.Weight)
		End If
	End Sub
	
	Public Sub Delete()
        If InternalDictionary IsNot Nothing Then
            InternalDictionary.Clear()
            InternalDictionary = Nothing
        End If
    End Sub
	Public Sub New()
		InternalDictionary = New Dictionary(Of T, DoubleFluidSet)
	End Sub
End Class

Public Class ItemWeightPair(Of T)
    Public Item As T
    Public Weight As DoubleFluidSet

    Public Sub New(ByVal MyItem As T, ByVal MyWeight As DoubleFluidSet)
        Item = MyItem
        Weight = MyWeight
    End Sub

    Public Sub New(ByVal MyItem As T)
        Item = MyItem
        Weight = New DoubleFluidSet()
        ' The default weight sets indices 0 through 20, which is 21 values, each to 1.0.
        For i As Integer = 0 To 20
            Weight(i) = 1.0
        Next i
    End Sub

End Class
