' Shared SetOption overloads pass one named option value to a solver's native handle through the
' matching NativeMethods setter. Each overload throws if that call returns anything but 0. The
' overload is chosen by the value's static type, so an Integer argument goes to the integer setter
' and not the double one. The Boolean overload first turns the value into 1 or 0, because its
' native setter takes an Integer.
Imports FUTURES.GUI
Namespace Global.Highs
Public Structure HighsParameter

    ''' <summary>
    ''' Sets a boolean option
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetOption(solver As HighsLpSolver, optionname As String, value As Boolean)
        Dim b_value As Integer

        If value Then
            b_value = 1
        Else
            b_value = 0
        End If

        ' Any nonzero status is rejected. The message carries the option name and the original
        ' value, for example "Invalid  option name True".
        Dim retStatus = NativeMethods.Highs_setBoolOptionValue(solver.highs_, optionname, b_value)
        If Not retStatus = 0 Then
            Dim msg As String = String.Format("Invalid  option {0} {1}", optionname, value)
            Throw New Exception(msg)
        End If

    End Sub


    ''' <summary>
    ''' Sets a double option
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetOption(solver As HighsLpSolver, optionname As String, value As Double)
        Dim retStatus = NativeMethods.Highs_setDoubleOptionValue(solver.highs_, optionname, value)
        If Not retStatus = 0 Then
            Dim msg As String = String.Format("Invalid  option {0} {1}", optionname, value)
            Throw New Exception(msg)
        End If

    End Sub


    ''' <summary>
    ''' Sets an int option
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetOption(solver As HighsLpSolver, optionname As String, value As Integer)
        Dim retStatus = NativeMethods.Highs_setIntOptionValue(solver.highs_, optionname, value)
        If Not retStatus = 0 Then
            Dim msg As String = String.Format("Invalid  option {0} {1}", optionname, value)
            Throw New Exception(msg)
        End If
    End Sub


    ''' <summary>
    ''' Sets a string option
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetOption(solver As HighsLpSolver, optionname As String, value As String)
        Dim retStatus = NativeMethods.Highs_setStringOptionValue(solver.highs_, optionname, value)
        If Not retStatus = 0 Then
            Dim msg As String = String.Format("Invalid  option {0} {1}", optionname, value)
            Throw New Exception(msg)
        End If
    End Sub

End Structure
End Namespace
