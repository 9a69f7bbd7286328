Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Public Module Utilities

    ''' <summary>
    ''' This is one shared instance, and System.Random is not thread-safe, so callers on several
    ''' threads must coordinate their access.
    ''' </summary>
    Public RndGenerator As New Random()

    Public Delegate Function XtoYfunction(x As Double) As Double

    ''' <summary>
    ''' Is either a routine warning from input data - in which case a new exception 
    ''' will not be thrown (otherwise the whole application will shut down) - or a routine error
    ''' which should always lead to the application shutting down.
    ''' </summary>
    ''' <param name="ExceptionToCheck"></param>
    ''' <returns></returns>
    Public Function IsRoutineWarningException(ExceptionToCheck As Exception) As Boolean

        IsRoutineWarningException = False
        If ExceptionToCheck Is Nothing Then Exit Function

        ' A wrapped exception is never routine, whatever its own type. An input error with an
        ' inner exception is therefore reported as an error, with its stack trace.
        If ExceptionToCheck.InnerException IsNot Nothing Then Exit Function

        ' Types are matched exactly here, so subclasses of ApplicationException or
        ' DeclineCurveParameterClashException are not routine unless a later test catches them.
        ' Only FUTUREInvalidDataException is tested together with its subclasses.
        Select Case ExceptionToCheck.GetType
            Case GetType(ApplicationException)
                Return True
            Case GetType(DeclineCurveParameterClashException)
                Return True
            Case Else
                If GetType(FUTUREInvalidDataException).IsAssignableFrom(ExceptionToCheck.GetType) Then
                    Return True
                End If
        End Select

        ' Exceptions raised with Err.Raise are treated as routine warnings relating to input data,
        ' so that the message is reported to the user without being flagged as a bug.
        If ExceptionToCheck.StackTrace IsNot Nothing Then
            If ExceptionToCheck.StackTrace.Contains("Microsoft.VisualBasic.ErrObject.Raise") Then
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Nothing is the earliest Date, so the first three requested boxes always show.
    ''' </summary>
    Public m_TimesOfLastThreeErrorsWithMsgBox() As Date = {Nothing, Nothing, Nothing}
    Public Sub ErrorsFromCoreApp(ByVal SendMessageWithError As Boolean,
                         ByVal ex As Exception, Optional AdditionalMessage As String = "",
                         Optional EntityConcerned As EntityInModel = Nothing)

        Try

            ' A Nothing ex throws here and falls into the empty Catch, so nothing is shown or
            ' logged.
            Dim ErrMsg As String = ex.Message
            Dim NameOfCallingFunction As String

            Dim BugEncountered As Boolean
            Dim UserInputProblemEncountered As Boolean
            Dim NumericalErrorInSolverEncountered As Boolean
            If TypeOf ex Is NullReferenceException Then
                ErrMsg = "FUTURES is unexpectedly missing some information ('Object reference not set to an instance of an object'). Please contact Support - tel +1 555 0100 or email support@vendor.example. "
                BugEncountered = True
            Else
                If IsRoutineWarningException(ex) Then
                    UserInputProblemEncountered = True
                Else
                    If TypeOf ex Is LinearSolverNumericalException Then
                        NumericalErrorInSolverEncountered = True
                    End If
                End If
            End If

            ' FULL BLOWN EXCEPTION WRITING AFTER THIS 

            Dim Inside As Exception = ex.InnerException
            Do While Inside IsNot Nothing
                ErrMsg &= Environment.NewLine & Environment.NewLine & Inside.Message
                Inside = Inside.InnerException
            Loop

            NameOfCallingFunction = "StackTrace: " & ex.StackTrace
            ' The combined message equals this text only when no inner messages were added and the
            ' exception is not a NullReferenceException, which was handled above.
            If ErrMsg = "Object reference not set to an instance of an object." Then
                ErrMsg = "FUTURES has encountered an error ('" & ErrMsg & "'). Please contact Support - tel +1 555 0100 or email support@vendor.example. "
                BugEncountered = True
            End If


            If Len(ErrMsg) = 0 Then ErrMsg = "FUTURES encountered an unknown problem with an external library. Please contact Support - tel +1 555 0100 or email support@vendor.example. "

            If AdditionalMessage <> "" Then
                ErrMsg &= " " & Environment.NewLine & Environment.NewLine & AdditionalMessage
            End If
            If SendMessageWithError Then
                ' A box is shown only when the third-most-recent call asking for one is more than
                ' 10 seconds old, so at most three boxes appear in any 10 seconds.
                If (Now - m_TimesOfLastThreeErrorsWithMsgBox(0)).TotalSeconds > 10 Then
                    If UserInputProblemEncountered Then
                        FUTUREApplication.RaiseMessage(ErrMsg, FTR_MessageIcon.Information)
                    Else
                        FUTUREApplication.RaiseMessage(ErrMsg & Environment.NewLine & Environment.NewLine & NameOfCallingFunction, FTR_MessageIcon.Exclamation)
                    End If
                End If
                ' The times shift on every call that asks for a box, whether a box was shown or
                ' not. Errors arriving less than about 3.3 seconds apart therefore keep boxes
                ' suppressed.
                For i As Integer = 0 To 1
                    m_TimesOfLastThreeErrorsWithMsgBox(i) = m_TimesOfLastThreeErrorsWithMsgBox(i + 1)
                Next

                m_TimesOfLastThreeErrorsWithMsgBox(2) = Now

            Else
                FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = True
            End If

            Dim LE As New LogEntry
            LE.AboutEntity = EntityConcerned

            ' The categories are exclusive in this order: a bug wins over invalid input, then a
            ' solver problem, and anything else is logged as an input error.
            If BugEncountered Then
                LE.EntryType = LogEntryTypes.Bug
                LE.TextOfEntry = "***BUG*** "
            Else
                If UserInputProblemEncountered Then
                    LE.EntryType = LogEntryTypes.Invalid_Input
                    LE.TextOfEntry = "Invalid input - "
                Else
                    If NumericalErrorInSolverEncountered Then
                        LE.EntryType = LogEntryTypes.Calculation_Warning
                        LE.TextOfEntry = "Solver numerical problem - "
                    Else
                        LE.EntryType = LogEntryTypes.Input_Error
                        LE.TextOfEntry = "ERROR - "
                    End If
                End If
            End If

            LE.TextOfEntry &= "Description - " & ErrMsg & " " & Environment.NewLine & NameOfCallingFunction
            LE.WriteAndClear()
            LE = Nothing
        Catch ex_WritingError As Exception
            ' If there is a DB access error, then do not write error messages to log.
            ' This exit pre-empts error checking that would separately write and report this error.
        End Try
    End Sub

    ''' <summary>
    ''' Starts at the earliest Date, so the first failure always shows a box.
    ''' </summary>
    Public m_TimeOfLastMsgBoxForErrorInWritingToLog As Date = Nothing
    ''' <summary>
    ''' Writes the error to the 'message box' if it has been 2 minutes since the last such message
    ''' </summary>
    ''' <param name="ExceptionEncountered"></param>
    ''' <remarks></remarks>
    Friend Sub ErrorsFromWritingToLog(ByVal ExceptionEncountered As Exception)
        Try
            If (Now - m_TimeOfLastMsgBoxForErrorInWritingToLog).TotalMinutes > 2 Then
                ' The time is stamped before RaiseMessage, so a failure inside RaiseMessage still
                ' starts the 2-minute quiet period.
                m_TimeOfLastMsgBoxForErrorInWritingToLog = Now

                ' We often lose the debugger when a Core routine throws an error. Added this way of signifying to users a 'real' error.
                FUTUREApplication.RaiseMessage(ExceptionEncountered.GetNestedMessagesAndStackTrace, FTR_MessageIcon.Exclamation)
            End If

        Catch ex As Exception
            ' If there is a DB access error, then do not write error messages to log.
            ' This exit pre-empts error checking that would separately write and report this error.
        End Try
    End Sub

    Public Function FindHighestBracketedRootOfQuadraticThroughThreePoints( _
                                    ByVal x1 As Double, ByVal x2 As Double, ByVal x3 As Double, _
                                    ByVal y1 As Double, y2 As Double, y3 As Double) As Double

        ' A repeated x value would divide by zero in a, so the two distinct points are used as a
        ' straight line instead. NaN results if all three coincide.
        If x1 = x2 Then
            Return FindRootOfLineThroughTwoPoints(x2, x3, y2, y3)
        ElseIf x3 = x2 Or x3 = x1 Then
            Return FindRootOfLineThroughTwoPoints(x1, x2, y1, y2)
        End If

        ' dy/dx = 2 ax + b ... therefore dy(x1)/dx - dy(x2)/dx = 2a * (x1 - x2). 
        ' Thus a = [ {(y3 - y2)/(x3 - x2)} - {(y2 - y1)/(x2 - x1)} ] / (x3 - x1)
        Dim ValueOfA As Double = ( _
                (y3 - y2) / (x3 - x2) - (y2 - y1) / (x2 - x1) _
                                ) / (x3 - x1)

        ' Against zero the fractional test passes only for an exact 0, so any non-zero a goes on
        ' as a quadratic.
        If IsWithinFractionalTolerance(ValueOfA, 0#, 0.0000000001) Then
            ' quadratic is actually linear
            Return FindRootOfLineThroughTwoPoints(x1, x2, y1, y2)
        End If

        ' Dividing by a gives the monic form y / a = x² + p·x + q. Then c = p·x1 + q and d = p·x2
        ' + q, so their difference isolates p.
        Dim c As Double = y1 / ValueOfA - x1 * x1
        Dim d As Double = y2 / ValueOfA - x2 * x2

        ' ValueOfB is −p, which is the sum of the two roots.
        Dim ValueOfB As Double = -(d - c) / (x2 - x1)

        ' discriminant (b ^ 2 - 4ac)
        Dim f As Double = c + ValueOfB * x1
        ' f is q, the product of the roots, so in the monic form the discriminant is ValueOfB² −
        ' 4f.
        Dim DescriminantOfQuadratic As Double = ValueOfB * ValueOfB - 4 * f

        If DescriminantOfQuadratic < 0 Then Return Double.NaN

        Dim sqrtOfDescrimant As Double = Math.Sqrt(DescriminantOfQuadratic)
        ' Result1 is the larger root, because the square root is non-negative, and it is preferred
        ' when both roots lie in [x1, x3]. The bracket test assumes x1 <= x3. E.g. (0, −1), (1, 0)
        ' and (2, 3) lie on y = x² − 1, giving a = 1, ValueOfB = 0 and f = −1. The roots are 1 and
        ' −1, and 1 is returned.
        Dim Result1 As Double = 0.5 * (ValueOfB + sqrtOfDescrimant)
        Dim Result2 As Double = 0.5 * (ValueOfB - sqrtOfDescrimant)

        ' look for the result that is within the x1 to x3 bracket 
        If Result1 >= x1 And Result1 <= x3 Then
            Return Result1
        ElseIf Result2 >= x1 And Result2 <= x3 Then
            Return Result2
        End If

        ' First result is returned if neither result is within the bracket
        Return Result1

    End Function

    ''' <summary>
    ''' Finds the root of the line through two points as the corresponding x.
    ''' If the points are coincident in either direction and so not on a line,
    ''' returns NaN.
    ''' </summary>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y1"></param>
    ''' <param name="y2"></param>
    ''' <returns></returns>
    Public Function FindRootOfLineThroughTwoPoints( _
                                    ByVal x1 As Double, ByVal x2 As Double, _
                                    ByVal y1 As Double, y2 As Double) As Double

        ' A horizontal line has no single root, and equal x values give no line.
        If x1 = x2 Or y1 = y2 Then Return Double.NaN

        ' E.g. (1, −2) and (3, 2) give 1 + 2 × 2 / 4 = 2.
        Return x1 - y1 * (x2 - x1) / (y2 - y1)

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="ForFunction">Is a pointer to a function - so uses ForFunction.Run</param>
    ''' <param name="C">The const value for which one solves the equation ForFunction.Run = C</param>
    ''' <param name="InitialX">The initial guess for the root</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function FindXsuchThatfxEqualsC_Newton( _
                                ByVal ForFunction As XtoYfunction, _
                                ByVal dFdX As XtoYfunction, _
                                ByVal C As Double, _
                                ByVal InitialX As Double, _
                                Optional ByVal Tolerance As Double = 10 ^ -10) As Double

        Dim Iterations As Integer
        Dim RunningX As Double = InitialX
        Dim RunningValueForfx As Double = ForFunction(RunningX)


        Dim CurrentGradient As Double
        ' Because the test is fractional, a target C of zero is met only when f(x) is exactly
        ' zero.
        Do While Not IsWithinFractionalTolerance(C, RunningValueForfx, Tolerance)
            CurrentGradient = dFdX(RunningX)

            ' The gradient is tested before the step, so a flat point throws instead of dividing
            ' by zero. At most 51 steps are taken. The ApplicationException has no inner
            ' exception, so IsRoutineWarningException classes it as routine.
            If Iterations > 50 Or CurrentGradient = 0 Then
                Throw New ApplicationException("Failure of Newton-Raphson method. Please contact Support - tel +1 555 0100 or email support@vendor.example. ")
            End If

            ' The step divides the shortfall C − f(x) by the gradient. E.g. f(x) = x², C = 4 and x
            ' = 1 give 1 + 3 / 2 = 2.5.
            RunningX = RunningX + (C - RunningValueForfx) / CurrentGradient
            RunningValueForfx = ForFunction(RunningX)

            Iterations += 1
        Loop

        Return RunningX

    End Function

    ''' <summary>
    ''' Searches for an upper and lower bound on the value of x such that ForFunction.Run(x) = C.
    ''' It then passes these values to the secant check function.
    ''' </summary>
    ''' <param name="ForFunction"></param>
    ''' <param name="C"></param>
    ''' <param name="EstimateOfX"></param>
    ''' <returns>Value of x such that ForFunction.Run(x) = C.</returns>
    ''' <remarks></remarks>
    Friend Function FindXsuchThatfxEqualsC_Secant_SingleEstimateStart( _
                            ByVal ForFunction As XtoYfunction, _
                            ByVal C As Double, _
                            ByVal EstimateOfX As Double, _
                            Optional ByVal Tolerance As Double = 10 ^ -10) As Double

        Dim LowerBound As Double
        Dim LowerBoundValue As Double

        Dim UpperBound As Double
        Dim UpperBoundValue As Double

        ' The search scales the estimate by 2 or 0.5, so it never crosses zero. An estimate of 0
        ' never moves, and a root on the other side of zero cannot be bracketed.
        Dim RunningValue As Double = ForFunction(EstimateOfX)

        If Double.IsNaN(RunningValue) Then
            Return Double.NaN
        End If


        If IsWithinFractionalTolerance(RunningValue, C, Tolerance) Then Return EstimateOfX

        ' This just adjusts the estimate in order to create an upper and lower bound
        Dim EpochsLooking As Integer
        Dim ValueIncrementer As Double
        Dim FoundUpperBound As Boolean
        ' The first probe assumes f increases with x: the factor is 0.5 when a smaller f is wanted
        ' and 2 when a larger one is.
        If RunningValue > C Then
            ' runningvalue is an upper bound
            UpperBound = EstimateOfX
            UpperBoundValue = RunningValue
            FoundUpperBound = True
            ValueIncrementer = 0.5
        ElseIf RunningValue < C Then
            LowerBound = EstimateOfX
            LowerBoundValue = RunningValue
            ValueIncrementer = 2.0
        Else
            GoTo NoCurve
        End If

        If FoundUpperBound = True Then
            ' estimate needs to be lowered to find a lower bound
            EstimateOfX *= ValueIncrementer
            RunningValue = ForFunction(EstimateOfX)

            ' If halving did not raise f, halving moves towards C and continues at SecondPass.
            ' Otherwise the direction is reversed.
            If Not (RunningValue > UpperBoundValue) Then GoTo SecondPass

            ValueIncrementer = (1 / ValueIncrementer)
            ' ValueIncrementer is now 2. Multiplying by 4 takes the estimate from half the
            ' original to twice the original, and the half point is dropped.
            EstimateOfX *= (ValueIncrementer * ValueIncrementer)
            RunningValue = ForFunction(EstimateOfX)

            GoTo SecondPass

Pass:
            ' if runningvalue is still above c try going lower
            EpochsLooking += 1
            ' Each step scales x by 2 or 0.5, so 20 steps cover a factor of about a million before
            ' NaN is returned.
            If EpochsLooking > 20 Then GoTo NoCurve

            UpperBound = EstimateOfX
            UpperBoundValue = RunningValue

            EstimateOfX *= ValueIncrementer
            RunningValue = ForFunction(EstimateOfX)

' E.g. f(x) = x, C = 3, estimate 8: the probe at 4 is still above C and becomes the upper bound.
' The probe at 2 is below C and becomes the lower bound, giving the bracket [2, 4].
SecondPass: If RunningValue > C Then GoTo Pass

            LowerBound = EstimateOfX
            LowerBoundValue = RunningValue
        Else
            ' estimate needs to be increased to find an upper bound
            EstimateOfX *= ValueIncrementer
            RunningValue = ForFunction(EstimateOfX)

            ' Mirror of the upper-bound branch: the first probe doubles x, and if f fell, the
            ' search reverses to halving from half the original.
            If Not (RunningValue < LowerBoundValue) Then GoTo SecondPass2

            ValueIncrementer = (1 / ValueIncrementer)
            EstimateOfX *= (ValueIncrementer * ValueIncrementer)
            RunningValue = ForFunction(EstimateOfX)

            GoTo SecondPass2

Pass2:
            ' if runningvalue is still below c try going higher
            EpochsLooking += 1
            If EpochsLooking > 20 Then GoTo NoCurve

            UpperBound = EstimateOfX
            UpperBoundValue = RunningValue

            EstimateOfX *= ValueIncrementer
            RunningValue = ForFunction(EstimateOfX)

SecondPass2: If RunningValue < C Then GoTo Pass2

            UpperBound = EstimateOfX
            UpperBoundValue = RunningValue
        End If

        ' The secant search needs its ends ascending in x, and this search may have moved the
        ' estimate in either direction.
        If LowerBound < UpperBound Then
            Return FindXsuchThatfxEqualsC_Secant( _
                        ForFunction, C, LowerBound, UpperBound, 10 ^ -10)
        Else
            Return FindXsuchThatfxEqualsC_Secant( _
                        ForFunction, C, UpperBound, LowerBound, 10 ^ -10)
        End If


NoCurve:
        Return Double.NaN

    End Function

    ''' <summary>
    ''' Finds a root using the secant method within a bracket.
    ''' </summary>
    ''' <param name="ForFunction">Is actually a pointer to the function</param>
    ''' <param name="Tolerance"></param> 
    ''' <param name="C"></param>
    ''' <param name="LowerBoundOnX"></param>
    ''' <param name="UpperBoundOnX"></param>
    ''' <returns></returns>
    ''' <remarks>Note that all the parameters are doubles.
    ''' This routine solves for FindXsuchThatfxEqualsC in a range (xa,xb) given(g(x) - c). 
    ''' </remarks>
    Friend Function FindXsuchThatfxEqualsC_Secant( _
                                ByVal ForFunction As XtoYfunction, _
                                ByVal C As Double, _
                                ByVal LowerBoundOnX As Double, _
                                ByVal UpperBoundOnX As Double, _
                                Optional ByVal Tolerance As Double = 10 ^ -10) As Double

        Dim xa As Double
        Dim ya As Double
        Dim xb As Double
        Dim yb As Double
        Dim xc As Double

        Dim YMinusC As Double

        Dim Iterations As Integer


        ' In case the lower bound is greater than the higher bound, the function throws no error
        If LowerBoundOnX >= UpperBoundOnX Then
            Return Double.NaN
        End If

        xa = LowerBoundOnX

        ya = ForFunction(xa)

        xb = UpperBoundOnX

        yb = ForFunction(xb)

        ' IsBracketOfC is inclusive, so an end exactly at C passes and is returned by the next
        ' checks. Ends on the same side of C return NaN.
        If Not IsBracketOfC(ya, yb, C) Then

            Return Double.NaN


        ElseIf IsWithinFractionalTolerance(ya, C, Tolerance) Then

            Return xa

        ElseIf IsWithinFractionalTolerance(yb, C, Tolerance) Then

            Return xb

        End If

        ' Entering at the width check means a bracket already within Tolerance returns its
        ' mid-point without any further evaluation.
        GoTo CheckForMidPointRule

FindXLoop:
        ' The next line puts xc where the chord from (xa, ya) to (xb, yb) reaches C. E.g. f(x) =
        ' x², C = 4 on [0, 3] gives 12 / 9 ≈ 1.33. The clamp then keeps xc within [0.3, 2.7], so
        ' each pass leaves at most 90% of the bracket.
        Iterations += 1

        ' Try linear (secant) interpolation.
        xc = (xa * yb - xb * ya + C * (xb - xa)) / (yb - ya)
        ' Extrapolation is not trusted - keep the new point within the inner 80% of the bracket. 27/1/09 
        If xc < xa + 0.1 * (xb - xa) Then
            xc = xa + 0.1 * (xb - xa)
        ElseIf xc > xb - 0.1 * (xb - xa) Then
            xc = xb - 0.1 * (xb - xa)
        End If

        YMinusC = ForFunction(xc)

        ' check to see whether new point (c) is within tolerance & sort out the bracket 

CheckIfWithinToleranceRange:
        If IsWithinFractionalTolerance(YMinusC, C, Tolerance) Then
            Return xc
        ElseIf IsBracketOfC(ya, YMinusC, C) Then
            xb = xc
            yb = YMinusC
        Else
            xa = xc
            ya = YMinusC
        End If

        ' Returns NaN after 101 secant steps. Each step keeps at most 90% of the width, so by then
        ' the bracket is under 0.9^100 ≈ 2.7e-5 of its starting width.
        If Iterations > 100 Then
            Return Double.NaN
        End If


CheckForMidPointRule:
        ' Width is tested fractionally, so a bracket that straddles x = 0 never closes, because
        ' its ratio is 1. Such a root is found only through the y test, or the search ends as NaN.
        If Not IsWithinFractionalTolerance(xa, xb, Tolerance) Then
            GoTo FindXLoop
        End If

        ' The bracket has closed to within tolerance: return its mid-point.
        Return 0.5 * (xb + xa)

    End Function

    Friend Function IsBracketOfC(ByVal y0 As Double, ByVal y1 As Double, ByVal C As Double) As Boolean
        ' Inclusive at both ends. A NaN makes every comparison false, so the result is False.
        If (y0 <= C And y1 >= C) Or (y0 >= C And y1 <= C) Then
            Return True
        Else
            Return False
        End If
    End Function


    ' Thread-safe method, represents an extension to the framework library
    Public Sub IncrementDouble_ThreadSafe(ByRef TotalValue As Double, ByVal addend As Double)
        Dim StartValue As Double
        Dim CalcEndValue As Double

        ' This is a compare-and-swap retry. The sum is written only if TotalValue still holds the
        ' value that was read; otherwise the read and the addition repeat.
        Do
            StartValue = TotalValue
            CalcEndValue = StartValue + addend

            ' NaN never equals itself, so with a NaN total the Loop Until comparison could never
            ' succeed. Throwing here stops an endless spin.
            If Double.IsNaN(TotalValue) Or Double.IsNaN(StartValue) Then
                Throw New FUTUREException("IncrementDouble_ThreadSafe has undefined (Double.NaN) values. ")
            End If

        Loop Until StartValue _
                    = System.Threading.Interlocked.CompareExchange(TotalValue, CalcEndValue, StartValue)

    End Sub

    ''' <summary>
    ''' Returns the index of the last value below DateToLocate, or at or below it when
    ''' StrictlyLessThan is False. Returns −1 when there is none, and the last index when
    ''' DateToLocate is beyond the end.
    ''' </summary>
    Public Function FindIndexLessThanOrEqualToDateToLocateInOrderedArray( _
                                ByVal ArrayToSearch() As Date, _
                                ByVal DateToLocate As Date, _
                                ByVal StrictlyLessThan As Boolean) As Integer

        ' returns the index of the array whose value is less than the first value greater than DateToLocate

        Dim Upper As Integer
        Dim Lower As Integer
        Dim Middle As Integer

        Lower = 0
        ' ArrayToSearch must be ascending and non-empty, because index 0 is read without a check.
        Upper = ArrayToSearch.GetUpperBound(0)


        ' First check to see if it is outside of the bounds of the array
        If DateToLocate < ArrayToSearch(0) Then
            Return -1
        ElseIf DateToLocate = ArrayToSearch(0) Then
            If StrictlyLessThan = True Then
                Return -1
            Else
                Return 0
            End If
        ElseIf DateToLocate > ArrayToSearch(Upper) Then
            Return Upper
        ElseIf DateToLocate = ArrayToSearch(Upper) Then
            ' With StrictlyLessThan the search below runs instead, returning the last index that
            ' holds a smaller value.
            If StrictlyLessThan = True Then
            Else
                Return Upper
            End If
        End If

        ' The array is ordered from the 'lower' to the 'upper'.

        GoTo CheckBounds

FindDateLoop:

        ' Assigning the Double quotient to an Integer rounds half to even, e.g. (0 + 3) / 2 = 1.5
        ' becomes 2. Upper − Lower is at least 2 here, so Middle always lies strictly between them
        ' and the loop ends.
        Middle = (Upper + Lower) / 2

        ' With duplicate values a non-strict search returns whichever equal index it meets first,
        ' not necessarily the last one.
        If ArrayToSearch(Middle) > DateToLocate Then
            Upper = Middle
        ElseIf ArrayToSearch(Middle) = DateToLocate Then
            ' Not strictly less than (i.e. less than or equal to date to locate)
            If StrictlyLessThan = True Then
                Upper = Middle
            Else
                Return Middle
            End If
        Else
            Lower = Middle
        End If


        ' Check to see if 'Upper&Lower bound already 'surround' the value
CheckBounds:
        ' ArrayToSearch(Lower) stays below the target, and ArrayToSearch(Upper) stays above it (or
        ' equal to it under StrictlyLessThan). Once the two indexes are adjacent, Lower is the
        ' answer.
        If Upper > Lower + 1 Then GoTo FindDateLoop

        Return Lower

    End Function

    ''' <summary>
    ''' Same rules and results as the Date version above. E.g. {1, 3, 5, 7} with 4 gives 1; with 5
    ''' it gives 2, or 1 when StrictlyLessThan is True.
    ''' </summary>
    Public Function FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray( _
                                ByVal ArrayToSearch() As Double, _
                                ByVal DoubleToLocate As Double, _
                                ByVal StrictlyLessThan As Boolean) As Integer

        ' returns the index of the array whose value is less than the first value greater than DoubleToLocate

        Dim Upper As Integer
        Dim Lower As Integer
        Dim Middle As Integer

        Lower = 0
        Upper = ArrayToSearch.GetUpperBound(0)


        ' First check to see if it is outside of the bounds of the array
        If DoubleToLocate < ArrayToSearch(0) Then
            Return -1
        ElseIf DoubleToLocate = ArrayToSearch(0) Then
            If StrictlyLessThan = True Then
                Return -1
            Else
                Return 0
            End If
        ElseIf DoubleToLocate > ArrayToSearch(Upper) Then
            Return Upper
        ElseIf DoubleToLocate = ArrayToSearch(Upper) Then
            If StrictlyLessThan = True Then
            Else
                Return Upper
            End If
        End If

        ' The array is ordered from the 'lower' to the 'upper'.

        GoTo CheckBounds

FindDateLoop:

        ' CInt rounds half to even, as in the Date version, so Middle still lies strictly between
        ' Lower and Upper.
        Middle = CInt((Upper + Lower) / 2)

        If ArrayToSearch(Middle) > DoubleToLocate Then
            Upper = Middle
        ElseIf ArrayToSearch(Middle) = DoubleToLocate Then
            ' Not strictly less than (i.e. less than or equal to the value to locate)
            If StrictlyLessThan = True Then
                Upper = Middle
            Else
                Return Middle
            End If
        Else
            Lower = Middle
        End If


        ' Check to see if 'Upper&Lower bound already 'surround' the value
CheckBounds:
        If Upper > Lower + 1 Then GoTo FindDateLoop

        Return Lower

    End Function

    ''' <summary>
    ''' Weighted form of the straight line through (x1, y1) and (x2, y2). An x outside [x1, x2]
    ''' extrapolates, and x1 = x2 divides by zero. E.g. x = 2 between (1, 10) and (3, 30) gives (30
    ''' + 10) / 2 = 20.
    ''' </summary>
    Public Function LinearInterpBetweenTwoPoints( _
                        ByVal x As Double, _
                        ByVal x1 As Double, _
                        ByVal y1 As Double, _
                        ByVal x2 As Double, _
                        ByVal y2 As Double) As Double

        ' Returns the linear interpolation of a value x given x1(y1) and x2(y2)

        LinearInterpBetweenTwoPoints = ((x - x1) * y2 + (x2 - x) * y1) / (x2 - x1)

    End Function

    ''' <summary>
    ''' x must be ascending, and y at least as long as x. Outside [x(0), x(last)] the result is the
    ''' end y value, or NaN when LimitToBoundaries is True. Exactly x(last) always returns y(last).
    ''' </summary>
    Public Function LinearInterpOnArrays( _
                                ByVal xVal As Double, _
                                x() As Double, _
                                y() As Double, _
                                Optional ByVal LimitToBoundaries As Boolean = False) As Double

        Dim Upper As Integer
        Dim Lower As Integer
        ' Returns the linear interpolation of xVal on the arrays x and y
        If xVal < x(0) Then
            If LimitToBoundaries Then
                Return Double.NaN
            Else
                Return y(0)
            End If
        End If
        Upper = x.GetUpperBound(0)

        If xVal >= x(Upper) Then
            If xVal > x(Upper) And LimitToBoundaries Then
                Return Double.NaN
            Else
                Return y(Upper)
            End If
        End If

        ' Here x(0) <= xVal < x(last), so Lower is at most last − 1 and Lower + 1 is in range.
        Lower = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(x, xVal, False)

        Return LinearInterpBetweenTwoPoints(xVal, x(Lower), y(Lower), x(Lower + 1), y(Lower + 1))

    End Function


    ''' <summary>
    ''' Used when two values are required to be equal, or within a certain tolerance 
    ''' to be used interchangeably. May also be used to test solutions from numerical 
    ''' techniques such as root-finding.
    ''' Returns True if the numbers are within either the fractional tolerance or 
    ''' the absolute tolerance.
    ''' </summary>
    ''' <param name="X1"></param>
    ''' <param name="X2"></param>
    ''' <param name="Tolerance"></param>
    ''' <returns></returns>
    Public Function IsWithinTolerance( _
                                ByVal X1 As Double, ByVal X2 As Double, _
                                Optional ByVal Tolerance As Double = 1.0E-06) As Boolean

        ' The absolute test lets values near zero compare equal. E.g. 1e-7 and −1e-7 pass with the
        ' default 1e-6, although their fractional ratio is 1.
        If X1 = X2 OrElse
            Math.Abs((X2 - X1) / (Math.Abs(X1) + Math.Abs(X2))) < Tolerance OrElse
            Math.Abs(X2 - X1) < Tolerance Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function IsWithinToleranceOrBothNaN( _
                                ByVal X1 As Double, ByVal X2 As Double, _
                                Optional ByVal Tolerance As Double = 1.0E-06) As Boolean

        ' NaN never equals NaN, so two NaNs must be matched here. A NaN against a number fails
        ' inside IsWithinTolerance.
        If Double.IsNaN(X1) Then
            If Double.IsNaN(X2) Then
                Return True
            Else
                Return False
            End If
        Else
            Return IsWithinTolerance(X1, X2, Tolerance)
        End If

    End Function

    ''' <summary>
    ''' Used when two values are required to be equal, or within a certain tolerance 
    ''' to be used interchangeably. May also be used to test solutions from numerical 
    ''' techniques such as root-finding.
    ''' Returns True if the numbers are within fractional tolerance
    ''' </summary>
    ''' <param name="X1"></param>
    ''' <param name="X2"></param>
    ''' <param name="Tolerance"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsWithinFractionalTolerance( _
                                ByVal X1 As Double, ByVal X2 As Double, _
                                Optional ByVal Tolerance As Double = 1.0E-06) As Boolean

        ' A non-zero value compared with zero gives a ratio of exactly 1 and never passes. The X1
        ' = X2 test must come first so that two zeros avoid 0 / 0. NaN never passes.
        If X1 = X2 OrElse
           Math.Abs((X2 - X1) / (Math.Abs(X1) + Math.Abs(X2))) < Tolerance Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function FractionalDifference(ByVal X1 As Double, ByVal X2 As Double) As Double

        If X1 = 0 And X2 = 0 Then Return 0

        ' This is twice the ratio used by IsWithinFractionalTolerance, and it ranges from 0 to 2.
        ' E.g. 100 and 101 give 2 / 201 ≈ 0.00995, and values of opposite sign give 2.
        Return 2 * Math.Abs(X2 - X1) / (Math.Abs(X1) + Math.Abs(X2))

    End Function

    Public Function IsInfinityOrNaN(ByVal NumberToCheck As Double) As Boolean
        If Double.IsInfinity(NumberToCheck) Or Double.IsNaN(NumberToCheck) Then
            Return True
        End If
        Return False
    End Function
    ' Function to increment number on end of a name (e.g from Copy_3 to Copy_4)
    Public Function NameIncrementedByOne(oldName As String) As String

        ' An empty name gives "_1", the same suffix as any name with no trailing digits, e.g.
        ' "Well" gives "Well_1".
        If oldName = "" Then Return "_1"

        Dim i As Integer = Len(oldName)
        Do While i > 0 AndAlso Char.IsDigit(oldName, i - 1)
            i -= 1
        Loop
        If i = Len(oldName) Then
            Return oldName & "_1"
        End If

        Dim AlphaBit As String
        If i > 0 Then
            AlphaBit = oldName.Substring(0, i)
        Else
            AlphaBit = ""
        End If
        ' Leading zeros are lost, e.g. "Copy_009" becomes "Copy_10". More digits than an Integer
        ' can hold throw an OverflowException.
        Dim Number As Integer = oldName.Substring(i)

        ' + binds tighter than &, so Number + 1 is added before it is appended. A name of digits
        ' only, such as "12", gives "13".
        Return AlphaBit & Number + 1

    End Function

    ' Function to increment number on end of a copy name (e.g from Name_Copy-3 to Name_Copy-4)
    Public Function NameWithCopySuffix(oldName As String) As String

        If oldName = "" Then
            NameWithCopySuffix = "Copy-1"
            Exit Function
        End If

        Dim i As Integer = Len(oldName)
        Do While i > 0 AndAlso Char.IsDigit(oldName, i - 1)
            i -= 1
        Loop
        Dim pfx As String
        ' Only digits directly after "_Copy-" are incremented. E.g. "Well_Copy-3" gives
        ' "Well_Copy-4", and "Well_3" gives "Well_3_Copy-1".
        If i - 6 >= 0 Then
            pfx = oldName.Substring(i - 6, 6)
        Else
            pfx = ""
        End If
        If pfx = "_Copy-" Then
            Dim AlphaBit As String
            AlphaBit = oldName.Substring(0, i)
            Dim Number As Integer = oldName.Substring(i)
            NameWithCopySuffix = AlphaBit & CStr(Number + 1)
        Else
            NameWithCopySuffix = oldName & "_Copy-1"
        End If


    End Function

    ''' <summary>
    ''' switches from current culture (as dictated by language settings/windows regional control panel item) to being English language
    ''' Overrides the VB.Net behaviour of having no thousands in a decimal between -1 and 1.
    ''' </summary>
    ''' <param name="Expression" es="">Account is taken of thousands in the string. Expression can be delivered as a date, in which case it is
    ''' auto-converted to a double so that DateValue is not required.</param>
    ''' <returns>A double with a '.' decimal separator and no thousands separator</returns>
    Public Function ftCDbl(ByVal Expression As Object) As Double
        Dim DateResult As Date

        ' A Nothing Expression throws here. DBNull turns into an empty string and so returns 0.
        Dim stringExpression As String = Expression.ToString

        ' Blank text or a lone "." is read as 0 instead of failing in CDbl.
        If Trim(stringExpression) = "" OrElse Trim(stringExpression) = "." Then ' 28/7/09 avoiding the error adding in "" to the integer
            Return 0
        ElseIf Expression.GetType() = GetType(Date) Then
            DateResult = CType(Expression, Date)
            ' Dates are returned as their OLE Automation serial number, e.g. 1 Jan 1900 gives 2.
            Return DateResult.ToOADate  ' is numeric value because that is how dates are stored internally
        ElseIf Not IsNumeric(Expression) AndAlso IsDate(stringExpression) Then
            Return CDate(stringExpression).ToOADate ' a date read back as text (SQLite stores dates as TEXT)
        ElseIf Not IsNumeric(Expression) Then
            ' reverse substitution of double in case this is needed
            Expression = ConvertFromGlobalDecimalSeparatorInString(stringExpression)
        End If

        ' Now end up in a position allowing CDbl of a string with or without culture-dependent decimal separator.
        Return CDbl(Expression)
    End Function

    Public Function ConvertFromGlobalDecimalSeparatorInString(ByVal NumberAsString As String) As String
        Dim CurrentDecimalSeparator As String = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If CurrentDecimalSeparator = "." Then
            Return NumberAsString
        Else
            ' The culture separator is removed first, as the thousands separator of "."-decimal
            ' text, and only then is "." turned into it. Reversing the steps would delete the new
            ' decimal separator. E.g. with "," as separator, "1,234.5" becomes "1234,5".
            NumberAsString = NumberAsString.Replace(CurrentDecimalSeparator, "")
            Return NumberAsString.Replace(".", CurrentDecimalSeparator) ' puts in delimiters for language currently being used
        End If
    End Function

    ''' <summary>
    ''' Converts with CDbl.
    ''' Returns NullValue if the result of the conversion is infinity or NaN.
    ''' </summary>
    ''' <param name="Expression" es="">The value to convert</param>
    ''' <returns>The converted double, or NullValue</returns>
    Public Function CDbl_Bounded(ByVal Expression As Object, Optional ByVal NullValue As Double = 0) As Double

        ' CDbl itself throws on text it cannot convert; only an Infinity or NaN result is
        ' replaced.
        CDbl_Bounded = CDbl(Expression)

        If Double.IsInfinity(CDbl_Bounded) Or Double.IsNaN(CDbl_Bounded) Then
            CDbl_Bounded = NullValue
        End If

    End Function

    ''' <summary>
    ''' Returns NumberToBound if between LowerBound & UpperBound, else the closest bound.
    ''' Returns midpoint if is nan
    ''' </summary>
    ''' <param name="NumberToBound"></param>
    ''' <param name="LowerBound">The lower bound (swapped with the upper bound if greater)</param>
    ''' <param name="UpperBound">The upper bound</param>
    ''' <returns>Midpoint is returned if number to bound is NaN.</returns>
    ''' <remarks></remarks>
    Public Function ApplyLowerAndUpperBounds( _
                    ByVal NumberToBound As Double, _
                    ByVal LowerBound As Double, _
                    ByVal UpperBound As Double) As Double

        Dim BoundsSwapped As Double

        If LowerBound > UpperBound Then
            BoundsSwapped = UpperBound
            UpperBound = LowerBound
            LowerBound = BoundsSwapped
        End If

        If NumberToBound > UpperBound Then
            NumberToBound = UpperBound
        End If
        If NumberToBound < LowerBound Then
            NumberToBound = LowerBound
        End If
        ' Comparisons with NaN are false, so NaN passes both clamps unchanged and is handled last.
        ' E.g. bounds 10 and 0 are swapped, then 15 gives 10 and NaN gives 5.
        If Double.IsNaN(NumberToBound) Then
            NumberToBound = 0.5 * (LowerBound + UpperBound)
        End If

        Return NumberToBound

    End Function

    ''' <summary>
    ''' Returns the first day of the month of the given date.
    ''' </summary>
    ''' <param name="ADate"></param>
    ''' <returns></returns>
    Public Function BeginningOfMonth(ADate As Date) As Date
        ' Time of day is kept, e.g. 15 Mar 14:30 gives 1 Mar 14:30.
        Return ADate.AddDays(-ADate.Day + 1)
    End Function

    ''' <summary>
    ''' Returns the first day of the month following the given date.
    ''' </summary>
    ''' <param name="ADate"></param>
    ''' <returns></returns>
    Public Function BeginningOfNextMonth(ADate As Date) As Date
        ' Moving to the first of the month before adding a month avoids AddMonths clamping; 31 Jan
        ' would otherwise give 28 or 29 Feb.
        Return BeginningOfMonth(ADate).AddMonths(1)
    End Function

    Public Function TotalMonthsBetweenTwoDateTimes(StartDateTime As Date, FinishDateTime As Date) As Double

        Dim totalStartMonths As Integer = StartDateTime.Year * 12 + StartDateTime.Month
        Dim totalFinishMonths As Integer = FinishDateTime.Year * 12 + FinishDateTime.Month
        Dim wholeMonths As Integer
        ' A partial month is not counted as whole: the whole-month count steps back one when the
        ' finish day number is below the start's. Only day numbers are compared, so a finish
        ' earlier in the day on the same day number leaves a small negative daysExtra.
        If StartDateTime.Day <= FinishDateTime.Day Then
            wholeMonths = (totalFinishMonths - totalStartMonths)
        Else
            wholeMonths = (totalFinishMonths - totalStartMonths) - 1
        End If

        Dim lastDateOfWholeMonth As Date = StartDateTime.AddMonths(wholeMonths)
        Dim nextMonthDuration As Double = (lastDateOfWholeMonth.AddMonths(1) - lastDateOfWholeMonth).TotalDays
        Dim daysExtra As Double = (FinishDateTime - lastDateOfWholeMonth).TotalDays
        ' The remaining days are taken as a fraction of the month that follows the last whole
        ' month. E.g. 15 Jan to 20 Mar gives 2 + 5 / 31 (15 Mar to 15 Apr) ≈ 2.161. 31 Jan to 28
        ' Feb in a non-leap year gives 0 + 28 / 28 = 1.
        Return wholeMonths + daysExtra / nextMonthDuration

    End Function

    ''' <summary>
    ''' Returns the maximum of a list of numbers (of the type Double) in an array (of class 'Object').
    ''' If no value is greater than Double.MinValue, returns Double.NaN
    ''' </summary>
    ''' <param name="Numbers"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Numbers are passed in to be cast as objects to offer flexibility of types.
    ''' </remarks>
    Public Function Max(ParamArray Numbers() As Object) As Double
        ' Each item is read with ftCDbl, so numeric text and dates count, and a Nothing item
        ' throws. NaN items never compare greater and are skipped. An empty list, or items that
        ' are all NaN or Double.MinValue, return NaN.
        Dim Total As Double = Double.MinValue

        For Item As Integer = 0 To UBound(Numbers)
            If Total < ftCDbl(Numbers(Item)) Then
                Total = ftCDbl(Numbers(Item))
            End If
        Next Item

        If Total > Double.MinValue Then
            Return Total
        Else
            Return Double.NaN
        End If

    End Function

    ''' <summary>
    ''' Returns the minimum of a list of numbers (of the type Double) in an array (of class 'Object').
    ''' If no value is less than Double.MaxValue, returns Double.NaN
    ''' </summary>
    ''' <param name="Numbers"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Numbers are passed in to be cast as objects to offer flexibility of types.
    ''' </remarks>
    Public Function Min(ParamArray Numbers() As Object) As Double
        Dim Total As Double = Double.MaxValue


        For Item As Integer = 0 To UBound(Numbers)
            If Total > ftCDbl(Numbers(Item)) Then
                Total = ftCDbl(Numbers(Item))
            End If
        Next Item

        If Total < Double.MaxValue Then
            Return Total
        Else
            Return Double.NaN
        End If

    End Function


    ''' <summary>
    ''' Faster Max v Max above
    ''' </summary>
    ''' <param name="Numbers"></param>
    ''' <returns></returns>
    Public Function MaxInArray(Numbers() As Double) As Double
        ' Same result rules as Max, without the conversion. A Nothing array throws in UBound, and
        ' an empty array returns NaN.
        Dim Total As Double = Double.MinValue

        For Item As Integer = 0 To UBound(Numbers)
            If Total < Numbers(Item) Then
                Total = Numbers(Item)
            End If
        Next Item

        If Total > Double.MinValue Then
            Return Total
        Else
            Return Double.NaN
        End If

    End Function

    ''' <summary>
    ''' It turns out that CDbl has a '.' as the operator and no thousands separator irrespective of the system settings, 
    ''' so is appropriate for text file 30/6/09
    ''' </summary>
    ''' <param name="TextString"></param>
    ''' <returns>if text string is not numeric, returns DefaultValue. If successful, 
    ''' it is the number in the text multiplied by Multiplier.</returns>
    Public Function TextToNumericVar(ByVal TextString As String, _
                                     Optional ByRef Multiplier As Double = 1, _
                                     Optional ByVal DefaultValue As Double = Double.NaN) As Double

        If IsNumeric(TextString) Then
            Return Multiplier * ftCDbl(TextString)
        Else
            ' return unsuccessful reading
            Return DefaultValue
        End If

    End Function


    Public Function RemoveDBNullsFromBoolean(DBBoolean As Object, _
                                             Optional DefaultValue As Boolean = False) As Boolean

        ' A Nothing argument throws here. DBNull and non-numeric values fall through to
        ' DefaultValue.
        If DBBoolean.GetType Is GetType(Boolean) Then
            Return CType(DBBoolean, Boolean)
        End If

        If IsNumeric(DBBoolean) Then
            ' CInt rounds half to even before the test, so 0.4 and 0.5 read as False and 0.6 as
            ' True.
            Return If(CInt(DBBoolean) = 0, False, True)
        End If

        Return DefaultValue

    End Function


    ''' <summary>
    ''' Returns Number as a Double if it is numeric, otherwise DefaultValue.
    ''' </summary>
    ''' <param name="Number"></param>
    ''' <param name="DefaultValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveNonNumericFromDouble(Number As Object, Optional DefaultValue As Double = 0) As Double

        If IsNumeric(Number) Then
            Return CDbl(Number)
        End If

        Return DefaultValue

    End Function


    ''' <summary>
    ''' Converts DbNull to DefaultValue (0 by default). Otherwise returns a converted double. 
    ''' </summary>
    ''' <param name="DBnumber"></param>
    ''' <param name="DefaultValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveDBNulls(ByVal DBnumber As Object, _
                                  Optional ByRef DefaultValue As Double = Nothing) As Double

        ' A DefaultValue declared as Nothing is 0. Anything other than DBNull goes through ftCDbl,
        ' so Nothing throws and blank text gives 0.
        If IsDBNull(DBnumber) Then
            Return DefaultValue
        End If

        Return ftCDbl(DBnumber)

    End Function

    ''' <summary>
    ''' Most of what is written into databases is double arrays. This is stored in a BLOB. 
    ''' This method removes DBNulls coming back from databases.
    ''' </summary>
    ''' <param name="DbBLOB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveDBNullsFromDbBLOB(DbBLOB As Object) As Byte()

        If IsDBNull(DbBLOB) Then Return Nothing

        Return CType(DbBLOB, Byte())

    End Function

    Public Function RemoveDBNullsFromInteger(ByVal DBnumber As Object, _
                                  Optional ByRef DefaultValue As Integer = 0) As Integer

        ' CInt rounds half to even, e.g. 2.5 gives 2. Numeric values beyond the Integer range
        ' throw.
        Return If(IsNumeric(DBnumber), CInt(DBnumber), DefaultValue)

    End Function


    ''' <summary>
    ''' Converts from OADate (double) to Date 
    ''' </summary>
    ''' <param name="OADateValue"></param>
    ''' <param name="DefaultValue">Returned if the value is Nothing or can't be converted to a date</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertOADateToDate(OADateValue As Object, _
                             Optional DefaultValue As Date = #1/1/1900#) As Date


        If OADateValue Is Nothing Then
            Return DefaultValue
        End If

        ' Note: if OADate is a Date rather than a doubleVar...
        If OADateValue.GetType Is GetType(Date) Then
            Return DirectCast(OADateValue, Date)
        End If

        Try
            Return Date.FromOADate(Convert.ToDouble(OADateValue))
        Catch ex As Exception
            Return DefaultValue
        End Try

    End Function

    Public Function RemoveDBNullsFromDate(ByVal DBDate As Object, _
                                          Optional DefaultValue As Date = #1/1/1900#) As Date

        If DBDate.GetType Is GetType(Date) Then
            Return CType(DBDate, Date)
        ElseIf DBDate.GetType Is GetType(String) Then
            ' Text is parsed with the invariant culture, and unparseable text throws rather than
            ' returning DefaultValue. Nothing throws at GetType; DBNull and other types give
            ' DefaultValue.
            Return Date.Parse(DBDate.ToString, System.Globalization.CultureInfo.InvariantCulture)
        End If

        Return DefaultValue

    End Function

    ''' <summary>
    ''' Code to convert once to byte array prior to sending to DB. Then compression may be used.
    ''' </summary>
    ''' <param name="DoubleArray"></param>
    ''' <param name="ApplyCompression"></param>
    ''' <returns></returns>
    ''' <remarks>NaN values are stored as 0.</remarks>
    Public Function ConvertDoubleArrayToByteArray(ByVal DoubleArray() As Double, _
                                                  Optional ByVal ApplyCompression As Boolean = False) As Byte()

        If DoubleArray Is Nothing Then Return Nothing

        ' Eight bytes per value in the machine's byte order, so three values give 24 bytes and an
        ' empty array gives an empty byte array.
        Dim NoOfSignificantDigits As Integer = DoubleArray.GetLength(0)
        Dim ByteArray(NoOfSignificantDigits * 8 - 1) As Byte

        Dim NextStart As Integer = 0
        For i As Integer = 0 To NoOfSignificantDigits - 1
            Dim ByteArrayForDouble As Byte()
            ' NaN is written as 0, so NaN does not survive the round trip; infinities do.
            If Double.IsNaN(DoubleArray(i)) Then
                ByteArrayForDouble = BitConverter.GetBytes(CDbl(0))
            Else
                ByteArrayForDouble = BitConverter.GetBytes(DoubleArray(i))
            End If
            For j As Integer = 0 To 7
                ByteArray(NextStart) = ByteArrayForDouble(j)
                NextStart += 1
            Next j
        Next i

        Dim NewByteArray() As Byte
        If ApplyCompression Then
            NewByteArray = Compress(ByteArray)
        Else
            NewByteArray = ByteArray
        End If

        Return NewByteArray

    End Function

    ''' <summary>
    ''' Compresses a byte array using the Deflate algorithm.
    ''' </summary>
    ''' <param name="ByteArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Compress(ByteArray() As Byte) As Byte()

        ' ByteArray is the input byte array and the memory stream holds the compressed output
        Using CompStream As New IO.MemoryStream
            ' This is raw Deflate with no zlib or gzip header, so only a raw Deflate reader such
            ' as Decompress can read it. A Nothing ByteArray throws.
            Using CompressionStream As New DeflateStream(CompStream, CompressionLevel.Optimal)
                CompressionStream.Write(ByteArray, 0, ByteArray.Count)
            End Using

            ' ToArray is read only after the DeflateStream has been disposed, because disposing it
            ' writes the final compressed block. Reading inside the inner Using would give
            ' truncated data.
            Compress = CompStream.ToArray()
        End Using

    End Function

    Public Function Decompress(ByteArray As Byte()) As Byte()

        ' DecompStream holds the decompressed output
        Using DecompStream As New MemoryStream()
            Using CompStream As New MemoryStream(ByteArray)
                Using DeCompressionStream As New DeflateStream(CompStream, CompressionMode.Decompress)
                    DeCompressionStream.CopyTo(DecompStream)
                    Return DecompStream.ToArray()
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Code to convert once to byte array prior to sending to DB.
    ''' </summary>
    ''' <param name="DateArray"></param>
    ''' <returns></returns>
    Public Function ConvertDateArrayToByteArray(ByVal DateArray() As Date) As Byte()

        If DateArray Is Nothing Then Return Nothing

        Dim NoOfSignificantDigits As Integer = DateArray.GetLength(0)
        Dim ByteArray(NoOfSignificantDigits * 8 - 1) As Byte

        Dim NextStart As Integer = 0
        For i As Integer = 0 To NoOfSignificantDigits - 1
            Dim ByteArrayForDouble As Byte()
            ' ToBinary keeps the DateTimeKind in the 64-bit value, and Date.FromBinary restores
            ' it. There is no compression option here, and ConvertByteArrayToDateArray expects
            ' none.
            ByteArrayForDouble = BitConverter.GetBytes(DateArray(i).ToBinary)
            For j As Integer = 0 To 7
                ByteArray(NextStart) = ByteArrayForDouble(j)
                NextStart += 1
            Next j
        Next i

        ConvertDateArrayToByteArray = ByteArray

    End Function

    Friend Function ConvertByteArrayToListOfDoubles( _
                                    ByVal ByteArray() As Byte, _
                                    Optional ByVal IsCompressedByteArray As Boolean = False) _
                                                            As List(Of Double)

        Dim ListOfDoubles As New List(Of Double)

        ' With −1, a Nothing byte array returns Nothing, which leaves the list empty.
        Dim ArrayOfDouble() As Double = Utilities.ConvertByteArrayToDoubleArray(ByteArray, IsCompressedByteArray, -1)
        If ArrayOfDouble IsNot Nothing Then
            ListOfDoubles.AddRange(ArrayOfDouble)
        End If

        Return ListOfDoubles

    End Function

    Public Function ConvertByteArrayToDoubleArray( _
                                    ByVal ByteArray() As Byte, _
                                    ByVal IsCompressedByteArray As Boolean, _
                                    Optional ByVal UBoundForReturnForNothing As Integer = -1) As Double()

        If ByteArray Is Nothing Then
            If UBoundForReturnForNothing < 0 Then
                Return Nothing
            Else
                ' Gives UBoundForReturnForNothing + 1 zeros, e.g. 4 gives five zeros.
                Return New Double(UBoundForReturnForNothing) {}
            End If
        End If

        Dim NewByteArray() As Byte

        If IsCompressedByteArray Then
            NewByteArray = Decompress(ByteArray)
        Else
            NewByteArray = ByteArray
        End If

        ' Trailing bytes beyond a multiple of 8 are ignored. IsCompressedByteArray must match how
        ' the bytes were written.
        Dim NoOfSignificantDigits As Integer = NewByteArray.GetLength(0) \ 8
        Dim doubleArray(NoOfSignificantDigits - 1) As Double

        Dim NextStart As Integer = 0
        For i As Integer = 0 To NoOfSignificantDigits - 1
            doubleArray(i) = BitConverter.ToDouble(NewByteArray, NextStart)
            NextStart += 8
        Next i

        Return doubleArray

    End Function

    Public Function ConvertByteArrayToDateArray(ByVal ByteArray() As Byte) As Date()

        If ByteArray Is Nothing Then Return Nothing

        ' The bytes are read as ConvertDateArrayToByteArray writes them, with no decompression
        ' step.
        Dim NoOfSignificantDigits As Integer = ByteArray.GetLength(0) \ 8
        Dim DateArray(NoOfSignificantDigits - 1) As Date

        Dim NextStart As Integer = 0
        For i As Integer = 0 To NoOfSignificantDigits - 1
            DateArray(i) = Date.FromBinary(BitConverter.ToInt64(ByteArray, NextStart))
            NextStart += 8
        Next i

        ConvertByteArrayToDateArray = DateArray

    End Function

    ''' <summary>
    ''' Converts an HTML colour string from the database to a colour.
    ''' </summary>
    ''' <param name="DBstring"></param>
    ''' <param name="DefaultValue"></param>
    ''' <returns></returns>
    ''' <remarks>Not optional</remarks>
    Public Function RemoveDBNullsFromHTMLColorString(DBstring As Object, DefaultValue As Color) As Color

        If IsDBNull(DBstring) Then
            Return DefaultValue
        Else
            Return ColorUtilities.TryGetColor(CStr(DBstring), DefaultValue)
        End If

    End Function

    Public Function RemoveDBNullsFromString(DBstring As Object, Optional DefaultValue As String = "") As String

        If IsDBNull(DBstring) Then
            Return DefaultValue
        Else
            Return DBstring.ToString
        End If

    End Function

    Friend Function RemoveDBNullsFromIdString(DBstring As Object) As String

        If IsDBNull(DBstring) Then
            ' Each read of a DBNull gives a new GUID, so two reads of the same null value never
            ' agree.
            Return Guid.NewGuid.ToString
        Else
            Return CStr(DBstring)
        End If

    End Function

    ''' <summary>
    ''' See http://support.spreadsheetgear.com/forum/topic.aspx?t=1495 for justification
    ''' </summary>
    ''' <param name="ForWorkBook"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MaxExcelRowIndex(ForWorkBook As SpreadsheetGear.IWorkbook) As Integer
        Dim FF As SpreadsheetGear.FileFormat = ForWorkBook.FileFormat
        Select Case FF
            Case SpreadsheetGear.FileFormat.Excel8
                ' Zero-based last row index: Excel8 workbooks have 65,536 rows and other formats
                ' 1,048,576.
                Return 65535
            Case Else
                Return 1048575
        End Select
    End Function
    Public Function MaxExcelColumnIndex(ForWorkBook As SpreadsheetGear.IWorkbook) As Integer
        Dim FF As SpreadsheetGear.FileFormat = ForWorkBook.FileFormat
        Select Case FF
            Case SpreadsheetGear.FileFormat.Excel8
                Return 255
            Case Else
                Return 16383
        End Select
    End Function

    Public Sub FillRangeWithArray( _
            ByRef xRange As SpreadsheetGear.IRange, _
            Transpose As Boolean, _
            xArray(,) As Object, _
            Optional RowOffset As Integer = 0, _
            Optional ColumnOffset As Integer = 0 _
                    )

        Dim NumberOfRows As Integer = xRange.RowCount
        Dim NumberOfColumns As Integer = xRange.ColumnCount

        ' With Transpose the array's first index runs across the range's columns; without it, down
        ' the rows. In both cases ColumnOffset shifts the first array index and RowOffset the
        ' second. The range size drives the loops, so the array must cover it plus the offsets.
        If Transpose Then
            For i As Integer = 0 To (NumberOfColumns - 1)
                For j As Integer = 0 To (NumberOfRows - 1)
                    xRange(j, i).Value = xArray(i + ColumnOffset, j + RowOffset)
                Next j
            Next i
        Else
            For i As Integer = 0 To (NumberOfRows - 1)
                For j As Integer = 0 To (NumberOfColumns - 1)
                    xRange(i, j).Value = xArray(i + ColumnOffset, j + RowOffset)
                Next j
            Next i
        End If

    End Sub

    ''' <summary>
    ''' One dimension is necessary
    ''' </summary>
    ''' <param name="xArray"></param>
    ''' <param name="xRange"></param>
    Public Sub FillArrayWithRange_1DimDates(ByRef xArray() As Date, _
                                              ByVal xRange As SpreadsheetGear.IRange)

        Dim NumberOfRows As Integer = xRange.RowCount
        Dim NumberOfColumns As Integer = xRange.ColumnCount
        Dim CellDim As Integer
        ' A range of more than one row is read down its first column; otherwise it is read across
        ' its first row.
        Dim RowSearchOnCol As Boolean = If(NumberOfRows > 1, True, False)
        If RowSearchOnCol Then
            CellDim = NumberOfRows - 1
        Else
            CellDim = NumberOfColumns - 1
        End If

        ReDim xArray(CellDim)

        Dim i As Integer
        Dim row As Integer
        Dim col As Integer
        For i = 0 To CellDim
            If RowSearchOnCol Then
                row = i
            Else
                col = i
            End If

            ' Numeric cells, and any cell whose number format contains "mm" in any case, are
            ' converted with the workbook's NumberToDateTime. Other cells are assigned directly
            ' and must convert to Date.
            If InStr(xRange(row, col).NumberFormat, "mm", CompareMethod.Text) = 0 And Not xRange(row, col).ValueType = SpreadsheetGear.ValueType.Number Then
                xArray(i) = xRange(row, col).Value
            Else
                xArray(i) = xRange.Worksheet.Workbook.NumberToDateTime(xRange(row, col).Value)
            End If

        Next i

    End Sub


    Public Sub FillRangeWithArray_1_DimDates( _
       ByRef xRange As SpreadsheetGear.IRange, _
       ByVal Transpose As Boolean, _
       ByVal xArray() As Date _
               )

        Dim NumberOfRows As Integer = xRange.RowCount
        Dim NumberOfColumns As Integer = xRange.ColumnCount

        Dim row As Integer
        Dim col As Integer
        ' Only a single-column range (with Transpose) or a single-row range (without) is written;
        ' any other shape writes nothing. The array needs at least one item per cell.
        If Transpose Then
            If NumberOfColumns = 1 Then
                For row = 0 To NumberOfRows - 1
                    xRange(row, col).Value = xArray(row)
                Next row
                Exit Sub
            End If
        Else
            If NumberOfRows = 1 Then
                For col = 0 To (NumberOfColumns - 1)
                    xRange(row, col).Value = xArray(col)
                Next col
                Exit Sub
            End If

        End If

    End Sub

    Public Sub FillRangeWithArray_2_DimDouble( _
                        ByRef xRange As SpreadsheetGear.IRange, _
                        ByVal Transpose As Boolean, _
                        ByVal xArray(,) As Double)

        ' Here Transpose puts the array's first index down the rows, the opposite of
        ' FillRangeWithArray. The array's bounds, not the range's size, decide how many cells are
        ' written.
        If Transpose Then
            For row As Integer = 0 To xArray.GetUpperBound(0)
                For col As Integer = 0 To xArray.GetUpperBound(1)
                    xRange(row, col).Value = xArray(row, col)
                Next col
            Next row
        Else
            For col As Integer = 0 To xArray.GetUpperBound(0)
                For row As Integer = 0 To xArray.GetUpperBound(1)
                    xRange(row, col).Value = xArray(col, row)
                Next row
            Next col
        End If

    End Sub

    Public Sub FillRangeWithArray_1_DimDouble( _
                        ByRef xRange As SpreadsheetGear.IRange, _
                        ByVal Transpose As Boolean, _
                        ByVal xArray() As Double)

        Dim NumberOfRows As Integer = xRange.RowCount
        Dim NumberOfColumns As Integer = xRange.ColumnCount

        Dim row As Integer
        Dim col As Integer
        ' Same shape rules as FillRangeWithArray_1_DimDates: only a single column with Transpose,
        ' or a single row without, is written.
        If Transpose Then
            If NumberOfColumns = 1 Then
                For row = 0 To NumberOfRows - 1
                    xRange(row, col).Value = xArray(row)
                Next row
                Exit Sub
            End If
        Else
            If NumberOfRows = 1 Then
                For col = 0 To (NumberOfColumns - 1)
                    xRange(row, col).Value = xArray(col)
                Next col
                Exit Sub
            End If

        End If

    End Sub

    Public Sub FillRangeWithArray_1_DimObject( _
                        ByRef xRange As SpreadsheetGear.IRange, _
                        ByVal FillColumn As Boolean, _
                        ByVal xArray() As Object, _
                        Optional ByVal Offset As Integer = 0)

        ' For columns, passing is from 'top'.
        ' For rows, passing is from 'left'
        If FillColumn Then
            ' Offset moves the first written cell down or right, leaving that many cells untouched
            ' at the start.
            For row As Integer = 0 To xArray.GetUpperBound(0)
                xRange(row + Offset, 0).Value = xArray(row)
            Next row
        Else
            For col As Integer = 0 To xArray.GetUpperBound(0)
                xRange(0, col + Offset).Value = xArray(col)
            Next col
        End If

    End Sub


    ''' <summary>
    ''' SpreadsheetGear doesn't trim a null-filled string (of fixed length) at the end when it is passed through. 
    ''' This trims the string at the first null character.
    ''' </summary>
    ''' <param name="StringToTrim"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TrimFixedLengthString(ByRef StringToTrim As String) As String
        ' InStr is 1-based and returns 0 when there is no null character. E.g. "AB" followed by
        ' two nulls gives position 3 and returns "AB".
        Dim PosOfNull As Integer = InStr(StringToTrim, Convert.ToChar(0), CompareMethod.Binary)
        Dim Length As Integer = PosOfNull - 1
        If Length < 1 Then
            Return StringToTrim
        Else
            Return Left(StringToTrim, Length)
        End If
    End Function

    ''' <summary>
    ''' Used for serialisation 28/1/09
    ''' </summary>
    ''' <param name="dbAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDBRun(dbAddress As String, runLongName As String) As DatabaseRun

        Dim DB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(dbAddress)

        If DB Is Nothing Then
            ' This is a plain ApplicationException with no inner exception, so
            ' IsRoutineWarningException classes it as an input warning rather than a bug.
            Throw New ApplicationException("'Problems encountered opening database file '" & dbAddress & "'.")
        End If

        Return DB.DatabaseRunFromLongName(runLongName, True)

    End Function

#Region "Training video methods"

    ''' <summary>
    ''' Returns the month number plus the elapsed fraction of that month, time of day included, so
    ''' the result is in [1, 13). E.g. 16 Apr 00:00 gives 4 + 15 / 30 = 4.5.
    ''' </summary>
    Public Function MonthWithFraction(ForDate As Date) As Double

        Dim ForYear As Integer = ForDate.Year
        Dim ForMonth As Integer = ForDate.Month

        Dim OneOfMonth As Date = DateSerial(ForYear, ForMonth, 1)
        Dim DaysIntoMonth As Double = (ForDate - OneOfMonth).TotalDays
        Dim DaysInMonth As Double = Date.DaysInMonth(ForYear, ForMonth)

        Return ForMonth + DaysIntoMonth / DaysInMonth

    End Function
    Public Function YearWithFraction(ForDate As Date) As Double

        ' E.g. 16 Apr 2021 gives 2021 + 3.5 / 12 ≈ 2021.2917, and 1 Jan 00:00 gives the whole year
        ' number.
        Return ForDate.Year + (MonthWithFraction(ForDate) - 1) / 12.0

    End Function

    Public Function DateFromYearAndMonthWithFraction(Year As Integer, Month As Double) As Date

        ' The accepted range [1, 13) is the range MonthWithFraction produces. The
        ' ApplicationException thrown here is classed as routine by IsRoutineWarningException.
        If Month < 1 Or Month >= 13 Then Throw New ApplicationException("For consistency with integer numbers of months, " &
            "Month must be between 1.0 and 12.999...")

        Dim IntMonth As Integer = CInt(Int(Month))

        If IntMonth = Month Then Return DateSerial(Year, IntMonth, 1)

        Dim BeginningOfMonth As Date = DateSerial(Year, IntMonth, 1)
        Dim DaysInMonth As Double = Date.DaysInMonth(Year, IntMonth)
        Dim FractionInMonth As Double = Month - Int(Month)
        ' This is the inverse of MonthWithFraction. E.g. 4.5 gives 1 Apr plus 30 × 0.5 days = 16
        ' Apr 00:00.
        Return BeginningOfMonth.AddDays(DaysInMonth * FractionInMonth)

    End Function

    Public Function AddMonthsWithFraction(StartDate As Date, MonthsToAdd As Double) As Date
        ' Whole numbers of months are added exactly
        If MonthsToAdd = Math.Floor(MonthsToAdd) Then Return StartDate.AddMonths(CInt(MonthsToAdd))

        Dim StartYear As Integer = StartDate.Year
        ' The fractional path works in month fractions, so the same fraction spans different
        ' numbers of days in different months. E.g. 16 Apr (4.5) plus 9.25 is 13.75: one year up,
        ' month 1.75, giving 1 Jan + 31 × 0.75 days = 24 Jan 06:00 of the next year. Minus 4.25
        ' gives 0.25: one year down, month 12.25, giving 8 Dec 18:00.
        Dim RunningWholeMonthsNumber As Double = (MonthWithFraction(StartDate) + MonthsToAdd)

        'Int takes the floor, which is safe for negative values
        Dim YearsAdjust As Integer = CInt(Int((RunningWholeMonthsNumber - 1) / 12))

        If YearsAdjust <> 0 Then
            StartYear += YearsAdjust
            RunningWholeMonthsNumber -= (12 * YearsAdjust)
        End If

        Return DateFromYearAndMonthWithFraction(StartYear, RunningWholeMonthsNumber)

    End Function

    ' Whole numbers of years are added exactly
    Public Function AddYearWithFraction(StartDate As Date, YearsToAdd As Double) As Date

        ' AddYears moves 29 Feb to 28 Feb in a non-leap year. A fractional count goes through
        ' months, so 1.5 years is added exactly as 18 months.
        If YearsToAdd = Math.Floor(YearsToAdd) Then Return StartDate.AddYears(CInt(YearsToAdd))

        Return AddMonthsWithFraction(StartDate, YearsToAdd * 12.0)

    End Function


#End Region

    ''' <summary>
    ''' Useful for creating delimited columns. For obtaining a string of names from 
    ''' a list of column or row names, for example.
    ''' </summary>
    ''' <param name="list">The list containing all the strings to be concatenated together 
    ''' with the delimitor</param>
    ''' <param name="delimiter">The repeating string introduced between each list item</param>
    ''' <remarks></remarks>
    Public Function Concat(ByVal list As List(Of String), _
                           ByVal delimiter As String) As String

        ' A Nothing or empty list gives String.Empty, and Nothing items become empty text in the
        ' result.
        If list Is Nothing OrElse list.Count = 0 Then Return String.Empty

        ' only one item
        If list.Count = 1 Then Return list(0)

        Dim ConcatenatedString As String = list(0)

        For item As Integer = 1 To list.Count - 1
            ConcatenatedString = ConcatenatedString & delimiter & list(item)
        Next item

        Return ConcatenatedString

    End Function

    Public Function CompareEntityNames(xEntity As IEntityWithGUI, yEntity As IEntityWithGUI) As Integer

        If xEntity Is Nothing Then
            If yEntity Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If yEntity Is Nothing Then
                Return 1
            Else
                ' String.Compare here is case-sensitive and uses the current culture. Nothing
                ' entities sort before named ones.
                Return String.Compare(xEntity.Name, yEntity.Name)
            End If
        End If

    End Function

    Public Function GetNullableColorFromString(colorName As String) As System.Nullable(Of Color)
        Dim colorValue As Color = ColorUtilities.TryGetColor(colorName)
        If colorValue.IsEmpty Then
            Return New System.Nullable(Of Color)()
        End If

        Return New System.Nullable(Of Color)(colorValue)
    End Function

    Public Function GetNullableDoubleFromString(stringValue As String) As System.Nullable(Of Double)
        Dim doubleValue As Double
        If (Double.TryParse(stringValue, doubleValue)) Then Return New System.Nullable(Of Double)(doubleValue)

        Return New System.Nullable(Of Double)()
    End Function

    Friend Function ConvertStringToDateTime(stringToConvert As String) As System.Nullable(Of DateTime)

        Dim dateToReturn As DateTime

        ' Date text is tried before the serial-number reading, so a string that DateTime.TryParse
        ' accepts under the current culture is never read as an OADate. A number outside the
        ' OADate range gives an empty result.
        If DateTime.TryParse(stringToConvert, dateToReturn) Then Return New System.Nullable(Of DateTime)(dateToReturn)

        Dim doubleParsed As Double
        If Double.TryParse(stringToConvert, doubleParsed) Then
            Try
                dateToReturn = DateTime.FromOADate(doubleParsed)
            Catch ex As ArgumentException
                Return New Nullable(Of DateTime)
            End Try
            Return New System.Nullable(Of DateTime)(dateToReturn)
        End If

        Return New System.Nullable(Of DateTime)() ' return empty nullable
    End Function

    ''' <summary>
    ''' Tries to get the value of a property in a given object.
    ''' </summary>
    ''' <typeparam name="T">The type of the property.</typeparam>
    ''' <param name="obj">The object containing the property.</param>
    ''' <param name="PropName">The name of the property to retrieve.</param>
    ''' <param name="propValue">Output parameter for the property value. It is left unchanged
    ''' when the property cannot be found.</param>
    ''' <returns>True when the property was found, otherwise false.</returns>
    Public Function TryGetPropertyValue(Of T)(obj As Object, PropName As String, ByRef propValue As T) As Boolean

        Try
            ' A missing property leaves pi as Nothing, so GetValue throws. That, a failed cast to
            ' T, or a throwing getter all end in False with propValue unchanged.
            Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(PropName)
            propValue = CType(pi.GetValue(obj, System.Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing), T)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function TrySetPropertyValue(obj As Object, PropName As String, value As Object) As Boolean

        Try
            Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(PropName)
            pi.SetValue(obj, value, System.Reflection.BindingFlags.SetProperty, Nothing, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function


    Public Sub OpenURL(webAddress As String)
        ' UseShellExecute must be True to open a web address or document with its default handler;
        ' otherwise Process.Start tries to run it as an executable.
        Process.Start(New ProcessStartInfo(webAddress) With {.UseShellExecute = True})
    End Sub

    Public Function GetSubEntitiesCount(entityList As List(Of EntityInModel)) As Integer

        Dim count As Integer = 0
        For Each item As EntityInModel In entityList
            ' Counts only the direct SubEntities of each entity, not deeper levels. A Nothing list
            ' throws.
            count += item.SubEntities.Count
        Next item

        Return count

    End Function

    Public Function IsHeadNodeInList(entityList As List(Of EntityInModel)) As Boolean

        For Each entity As EntityInModel In entityList
            Dim node As Node = TryCast(entity, Node)
            If node IsNot Nothing AndAlso node.IsHeadNode Then Return True
        Next entity

        Return False

    End Function

    Friend Function AreEnumerablesEqual(Of T)(
        ByVal value1 As IEnumerable(Of T), ByVal value2 As IEnumerable(Of T)) As Boolean

        If value1 Is Nothing AndAlso value2 Is Nothing Then
            Return True
        ElseIf value1 Is Nothing OrElse value2 Is Nothing Then
            Return False
        Else
            ' SequenceEqual compares in order using default equality, so the same items in a
            ' different order are unequal.
            Return value1.SequenceEqual(value2)
        End If

    End Function

    Public Function IsThisDeveloperPC() As Boolean
        If New System.Collections.Generic.List(Of String) From {"DEVPC-SURFACE", "DEVPC-NITRO", "DEVPC-LAPTOP"}.Contains(Environment.MachineName) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Parses strings into a 2-dimensional array: rows split by new lines, columns by tabs.
    ''' </summary>
    ''' <param name="InputString"></param>
    ''' <returns></returns>
    ''' <remarks>If the rows have different numbers of columns, a single empty cell is returned. 30/7/09 (summary added 11/11/12)</remarks>
    Public Function ParseStringTo2DArray(InputString As String) As String(,)

        Dim Rows() As String, Cols() As String
        Dim ArrayOfText(0, 0) As String
        Dim i, j As Integer
        Dim FinalRowIndex, FinalColIndex As Integer
        ' Rows are split only on Environment.NewLine, and only one trailing empty row is dropped.
        ' E.g. "a<tab>b", newline, "c<tab>d", newline gives a 2×2 array with ArrayOfText(1, 0) =
        ' "b".
        Dim RowDelimiter() As String = {Environment.NewLine}
        Dim colDelimiter As Char = Chr(9)

        ' Get the list of the 'rows' (vertical index) of data
        Rows = InputString.Split(RowDelimiter, StringSplitOptions.None)
        FinalRowIndex = Rows.GetUpperBound(0)

        ' Normalise the row index
        If Rows(FinalRowIndex) = "" Then FinalRowIndex -= 1
        ' Empty input, or a lone newline, still gives one row, and the result is a 1×1 array
        ' holding "".
        If FinalRowIndex = -1 Then FinalRowIndex = 0

        ' Split the 1st row into its horizontal (i.e. 1 dimensional) components and obtain the array size
        Cols = Rows(0).Split({colDelimiter}, StringSplitOptions.None)
        FinalColIndex = Cols.GetUpperBound(0)

        ' Indexed (column, row), the reverse of the usual row-first order.
        ReDim ArrayOfText(FinalColIndex, FinalRowIndex)

        ' Iterate through columns and rows to assign text to array if appropriate 
        For i = 0 To FinalRowIndex

            Cols = Rows(i).Split({colDelimiter}, StringSplitOptions.None)

            If Cols.GetUpperBound(0) = FinalColIndex Then
                For j = 0 To FinalColIndex
                    ArrayOfText(j, i) = Cols(j)
                Next j
            Else
                ' A row with a different number of tab-separated cells discards everything,
                ' leaving a 1×1 array holding "".
                ReDim ArrayOfText(0, 0)
                ArrayOfText(0, 0) = ""
                Exit For
            End If

        Next i

        Return ArrayOfText


    End Function

    ''' <summary>
    ''' Builds a filter expression using [Columnname] = 'Value' separated by OR (or AND)
    ''' </summary>
    ''' <param name="columnName"></param>
    ''' <param name="keywords"></param>
    ''' <param name="useAND"></param>
    ''' <returns></returns>
    Public Function CreateEqualityFilter(columnName As String, keywords As IEnumerable(Of String), Optional useAND As Boolean = False) As String
        ' Values are trimmed and single quotes doubled. An empty keywords throws at Last(). E.g.
        ' column Name with {"A", "B'1"} gives [Name] = 'A' OR [Name] = 'B''1'.
        Dim filterExpression As New StringBuilder()
        Dim andSeparator As String = If(useAND, "AND", "OR")
        For index As Integer = 0 To keywords.Count - 2
            filterExpression.Append(String.Format("[{0}] = '{1}' {2} ", columnName, EscapeQuotes(keywords(index).Trim()), andSeparator))
        Next index

        filterExpression.Append(String.Format("[{0}] = '{1}'", columnName, EscapeQuotes(keywords.Last().Trim())))
        Return filterExpression.ToString()

    End Function

    ''' <summary>
    ''' Builds a filter expression using [Columnname] LIKE '%Value%' separated by OR (or AND)
    ''' </summary>
    ''' <param name="columnName">The isolated column name</param>
    ''' <param name="keywords"></param>
    ''' <param name="useAND"></param>
    ''' <returns></returns>
    Public Function CreateContainsFilter(columnName As String, keywords As IEnumerable(Of String), Optional useAND As Boolean = False) As String
        Dim filterExpression As New StringBuilder()
        Dim Keyword As String

        Dim andSeparator As String = If(useAND, "AND", "OR")
        For index As Integer = 0 To keywords.Count - 2
            ' the given keyword is formatted before the search so that the filter's special
            ' characters ([, ], * and %) are matched literally
            Keyword = FormatKeyword(keywords(index).Trim())
            filterExpression.Append(String.Format("[{0}] LIKE '%{1}%' {2} ", columnName, EscapeQuotes(Keyword), andSeparator))
        Next index

        ' E.g. the keyword "50%" becomes [Col] LIKE '%50[%]%'.
        Keyword = FormatKeyword(keywords.Last().Trim())
        filterExpression.Append(String.Format("[{0}] LIKE '%{1}%'", columnName, EscapeQuotes(Keyword)))
        Return filterExpression.ToString()

    End Function

    ''' <summary>
    ''' Doubles single quotes so that a value can be placed inside a quoted literal.
    ''' </summary>
    Private Function EscapeQuotes(value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString().Replace("'", "''")
    End Function

    Friend Function FormatKeyword(keyword As String) As String

        ' Wildcard and bracket characters are enclosed in brackets so that the filter's LIKE operator matches them literally
        Dim result As New StringBuilder()

        If keyword.Contains("["c) OrElse keyword.Contains("]"c) Then
            Dim c As Char
            For index As Integer = 0 To keyword.Length - 1
                c = keyword(index)
                If c = "["c OrElse c = "]"c Then
                    result.Append({"["c, c, "]"c})
                Else
                    result.Append(c)
                End If

            Next index

        Else
            result.Append(keyword)
        End If

        ' Brackets are wrapped first. Wrapping * and % first would add brackets that the bracket
        ' pass would then wrap again. E.g. "a[b*" gives "a[[]b[*]".
        result.Replace("*", "[*]")
        result.Replace("%", "[%]")
        Return result.ToString

    End Function

    ' Binds the parameter inside quotes in case of comma, quotes, new line character in the given value
    Public Function EscapeCSV(value As String) As String

        If value Is Nothing Then Return ""

        If value.Contains(","c) OrElse value.Contains(""""c) OrElse
           value.Contains(ControlChars.Cr) OrElse value.Contains(ControlChars.Lf) Then

            ' Embedded quotes are doubled inside the enclosing quotes, e.g. 5" pipe is written as
            ' "5"" pipe". Leading or trailing spaces alone do not trigger quoting.
            Return String.Format("""{0}""", value.Replace("""", """"""))

        Else
            Return value

        End If

    End Function


    Public Function EscapeCSV(value As Double) As String
        ' Invariant "G" always uses "." and no group separator, so a number never needs quoting in
        ' comma-separated output.
        Return EscapeCSV(value.ToString("G", System.Globalization.CultureInfo.InvariantCulture))
    End Function
    Public Function EscapeCSV(value As Date) As String
        Return EscapeCSV(value.ToIso8601Format)
    End Function


    ''' <summary>
    ''' Generates every possible combination of a list of lists.
    ''' </summary>
    ''' <typeparam name="TKey"></typeparam>
    ''' <typeparam name="TValue"></typeparam>
    ''' <param name="paramList"></param>
    ''' <returns></returns>
    Public Function GetAllCombinationsFromList(Of TKey, TValue)(paramList As List(Of KeyValuePair(Of TKey, TValue()))) As List(Of TValue())
        ' Builds the Cartesian product of the value arrays in list order, with the last list
        ' varying fastest; keys are ignored. E.g. {1, 2} and {a, b} give [1, a], [1, b], [2, a],
        ' [2, b]. An empty value array yields no combinations, and an empty list yields one empty
        ' combination.
        Dim results As New List(Of TValue())
        Dim result(paramList.Count - 1) As TValue
        GenerateRecursive(Of TKey, TValue)(paramList, result, 0, results)
        Return results
    End Function

    Private Sub GenerateRecursive(Of TKey, TValue)(paramList As List(Of KeyValuePair(Of TKey, TValue())), result() As TValue, depth As Integer, results As List(Of TValue()))
        ' result is reused at every depth, so each finished combination must be cloned before it
        ' is stored.
        If depth = paramList.Count Then
            ' add a clone of the array to the result list
            results.Add(CType(result.Clone(), TValue()))
            Return
        End If

        Dim item As KeyValuePair(Of TKey, TValue()) = paramList(depth)
        For Each value As TValue In item.Value
            result(depth) = value
            GenerateRecursive(Of TKey, TValue)(paramList, result, depth + 1, results)
        Next value
    End Sub

    ''' <summary>
    ''' Converts an array of strings to a byte array
    ''' </summary>
    ''' <param name="StringArray">Array of strings to convert. Empty or Null strings are preserved
    ''' as zero-length entries during the conversion process.</param>
    ''' <param name="ApplyCompression">If True, the resulting byte array will be compressed using
    ''' the Deflate algorithm.</param>
    ''' <returns>The byte array representation of the strings, compressed if requested.</returns>
    ''' <remarks>
    ''' Each string is encoded in UTF-8 and preceded by its byte length (4-byte integer).
    ''' Empty, white-space or Null strings are represented by a length of zero.
    ''' </remarks>
    Public Function ConvertStringArrayToByteArray(StringArray As String(),
                                                  Optional ApplyCompression As Boolean = False) As Byte()

        If StringArray Is Nothing Then Return Nothing

        Dim result As New List(Of Byte)

        For Each s In StringArray
            ' Whitespace-only strings and Nothing both come back as "", so these values do not
            ' round-trip.
            If String.IsNullOrWhiteSpace(s) Then
                ' Null, empty or white-space strings are stored as zero-length entries
                result.AddRange(BitConverter.GetBytes(0)) ' length = 0
            Else
                Dim bytes() As Byte = Encoding.UTF8.GetBytes(s)
                ' Each entry is a 4-byte length in the machine's byte order followed by the UTF-8
                ' bytes. E.g. {"ab", Nothing} gives 4 + 2 + 4 = 10 bytes.
                result.AddRange(BitConverter.GetBytes(bytes.Length)) ' store length
                result.AddRange(bytes) ' store string data
            End If
        Next

        Dim byteArray() As Byte = result.ToArray()
        Return If(ApplyCompression, Compress(byteArray), byteArray)

    End Function

    ''' <summary>
    ''' Converts a byte array back to an array of strings
    ''' </summary>
    ''' <param name="ByteArray">The byte array to convert back into strings.</param>
    ''' <param name="IsCompressedByteArray">If True, the input array is decompressed using the
    ''' Deflate algorithm before reconstructing the strings.</param>
    ''' <param name="UBoundForReturnForNothing">If ByteArray is Nothing and this is not negative,
    ''' an empty array with this upper bound is returned.</param>
    ''' <returns>The reconstructed array of strings.</returns>
    ''' <remarks>
    ''' Zero-length entries in the array are reconstructed as empty strings.
    ''' </remarks>
    Public Function ConvertByteArrayToStringArray(ByteArray As Byte(),
                                                  IsCompressedByteArray As Boolean,
                                                  Optional UBoundForReturnForNothing As Integer = -1) As String()

        If ByteArray Is Nothing Then
            Return If(UBoundForReturnForNothing < 0, Nothing, New String(UBoundForReturnForNothing) {})
        End If

        Dim newByteArray As Byte() = If(IsCompressedByteArray, Decompress(ByteArray), ByteArray)

        Dim stringList As New List(Of String)
        Dim i As Integer = 0

        ' Stops silently at the first incomplete length or string, returning only the complete
        ' entries before it.
        While i < newByteArray.Length

            ' Safety check: ensure at least 4 bytes remain for reading the length
            If i + 4 > newByteArray.Length Then Exit While

            ' Read the integer length of the string (stored as 4 bytes)
            Dim length As Integer = BitConverter.ToInt32(newByteArray, i)
            i += 4

            ' Safety check: ensure the string data is complete within the array
            If i + length > newByteArray.Length Then Exit While

            If length > 0 Then
                ' Extract the string bytes
                Dim stringBytes As Byte() = New Byte(length - 1) {}
                Array.Copy(newByteArray, i, stringBytes, 0, length)
                Dim s As String = Encoding.UTF8.GetString(stringBytes)
                stringList.Add(s)
            Else
                ' Zero-length indicates Null/Empty string
                stringList.Add("")
            End If

            ' Move to the next string
            i += length
        End While

        Return stringList.ToArray()

    End Function

    ''' <summary>
    ''' Obtains a UNC path from a mapped network drive on a machine.
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    Public Function UNCPath(path As String) As String

        If path.StartsWith("\\") Then Return path


        ' Platform-specific check using Windows registry for network drives
        Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Network\\" + path(0))
        ' Only drive letters with a key under HKEY_CURRENT_USER\Network are mapped; other paths
        ' come back unchanged.
        If rk IsNot Nothing Then
            ' Remove(0, 2) drops the drive letter and colon. E.g. Z:\data\f.db with RemotePath
            ' \\server\share gives \\server\share\data\f.db.
            UNCPath = rk.GetValue("RemotePath").ToString + path.Remove(0, 2).ToString

            If String.IsNullOrWhiteSpace(UNCPath) Then
                ' in the rare case UNCPath is white space, return the original path
                Return path
            End If
            Return UNCPath
        Else
            Return path
        End If
        End Using

    End Function

    ''' <summary>
    ''' Checks whether a specified file is opened by another process.
    ''' </summary>
    ''' <param name="fileToCheck">The full path and name of the file to check.</param>
    ''' <returns>True if the file is currently in use and cannot be accessed; otherwise, False.</returns>
    ''' <remarks>
    ''' This function works by attempting to open the file with read access. If the file is
    ''' locked, an IOException will be caught, indicating that it is open elsewhere.
    ''' </remarks>
    Public Function IsFileOpen(fileToCheck As String) As Boolean

        Dim stream As FileStream = Nothing

        Try

            stream = File.OpenRead(fileToCheck)
            Return False

        Catch ex As IOException
            ' File is open (either by another process or cannot be accessed).
            Return True

        Catch
            ' Other exceptions are allowed to propagate.
            Throw

        Finally
            ' Ensure that the stream is closed even if an exception is thrown.
            If stream IsNot Nothing Then
                stream.Close()
                stream = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Checks if the given file path is located on a network drive.
    ''' </summary>
    ''' <param name="FileAddress">The file path to check.</param>
    ''' <returns>True if the file path is on a network drive, False otherwise.</returns>
    ''' <remarks>This function attempts to create a DriveInfo object using the given file path.
    ''' If the file path is not a valid drive, an ArgumentException is caught, and the
    ''' function returns True to indicate that the path is likely pointing to a network location.</remarks>
    Public Function IsOnNetworkDrive(FileAddress As String) As Boolean
        Dim Result As Boolean = False

        Try
            ' Initialize a DriveInfo object with the given file path to get the drive root
            Dim driveInfo As New DriveInfo(FileAddress)

            ' Check if the drive type is Network, indicating it's a mapped network drive
            If driveInfo.DriveType = DriveType.Network Then
                Result = True
            End If

        Catch ex As ArgumentException
            ' The path does not start with a drive letter (e.g. a UNC path), therefore a network location.
            Result = True
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Reads the log entries for a given run and sorts them by RunName then DateTime
    ''' </summary>
    ''' <param name="dbRun"></param>
    ''' <returns></returns>
    Public Function ReadLogToDataTable(dbRun As DatabaseRun) As DataTable

        Dim LogTable As DataTable = GetSessionLogTableSchema()

        If dbRun IsNot Nothing Then
            ' Covers the run itself and every run whose ParentRun is its ID. The ID is
            ' quote-doubled for the string literal.
            Dim statement As String = "SELECT LogEntries.DateTimeOfEntry, LogEntries.EntryType AS Level, Runs.RunName AS RunName, LogEntries.TimeStepStart, LogEntries.EntityName, " &
                                      "  LogEntries.TextOfEntry FROM LogEntries INNER JOIN Runs ON LogEntries.Run = Runs.Run" &
                                      String.Format(" WHERE (Runs.Run = '{0}' OR Runs.ParentRun = '{1}')", EscapeQuotes(dbRun.ID), EscapeQuotes(dbRun.ID)) &
                                      " ORDER BY RunName ASC, DateTimeOfEntry DESC"

            Return dbRun.Database.OpenDataTable(statement, LogTable)
        End If
        Return LogTable

    End Function

    ''' <summary>
    ''' Initialise a DataTable to contain information originating in the database's LogEntry table
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSessionLogTableSchema() As DataTable
        ' Creating table columns
        Dim dt As New DataTable

        For Index As Integer = 0 To 5

            ' Columns given no DataType default to String.
            Dim c As New DataColumn
            Select Case Index
                Case 0
                    c.ColumnName = "DateTimeOfEntry"
                    c.DataType = GetType(Date)
                Case 1
                    c.ColumnName = "Level"
                Case 2
                    c.ColumnName = "RunName"
                Case 3
                    c.ColumnName = "TimeStepStart"
                    c.DataType = GetType(Date)
                Case 4
                    c.ColumnName = "EntityName"
                Case 5
                    c.ColumnName = "TextOfEntry"
            End Select

            ' assign the column to the table
            dt.Columns.Add(c)
        Next Index

        ' Two entries with the same DateTimeOfEntry and TextOfEntry cannot both be held under this
        ' key.
        dt.PrimaryKey = New DataColumn() {dt.Columns("DateTimeOfEntry"), dt.Columns("TextOfEntry")}
        ' The default view sorts by time only, across runs, unlike the RunName-first order of the
        ' query.
        dt.DefaultView.Sort = "DateTimeOfEntry DESC"

        Return dt

    End Function
    ''' <summary>
    ''' For equipment list values - common to all derived EntityInModel getters.
    ''' </summary>
    ''' <param name="ArrayOfDoubles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasNonZeroValues(ByRef ArrayOfDoubles() As Double) As Boolean

        If ArrayOfDoubles Is Nothing Then Return False

        ' Zero and NaN count as empty, while infinities count as values. Nothing or an empty array
        ' returns False.
        For Each number As Double In ArrayOfDoubles
            ' For equipment lists, a non Nan, non-zero value there
            If (number <> 0) AndAlso Not Double.IsNaN(number) Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' Contains information for out-of-app scripting supporting DB access
    ''' </summary>
    Public Class EntityInfo

        Private m_entityTypeName As String
        Private m_entityType As Type
        Private m_DBTableName As String
        Private m_DBFieldName As String

        Public ReadOnly Property entityTypeName As String
            Get
                Return m_entityTypeName
            End Get
        End Property

        Public ReadOnly Property entityType As Type
            Get
                Return m_entityType
            End Get
        End Property

        Public ReadOnly Property DBTableName As String
            Get
                Return m_DBTableName
            End Get
        End Property

        Public ReadOnly Property DBFieldName As String
            Get
                Return m_DBFieldName
            End Get
        End Property

        ''' <summary>
        ''' Both the display form and the type-name form of multi-word entities are accepted, e.g.
        ''' "Work Sequence" and "WorkSequence". "Field" and "HCField" both map to HCField.
        ''' </summary>
        Public Sub New(entityTypeName As String)
            m_entityTypeName = entityTypeName
            Select Case entityTypeName
                Case "Field", "HCField"
                    m_entityType = GetType(HCField)
                    m_DBTableName = "GUIHCFields"
                    m_DBFieldName = "HCField"

                Case "Reservoir"
                    m_entityType = GetType(Reservoir)
                    m_DBTableName = "GUIReservoirs"
                    m_DBFieldName = "Reservoir"

                Case "Node"
                    m_entityType = GetType(Node)
                    m_DBTableName = "GUIPlatforms"
                    m_DBFieldName = "Node"

                Case "Well"
                    m_entityType = GetType(Well)
                    m_DBTableName = "GUIWells"
                    m_DBFieldName = "Well"

                Case "Reporting Group", "ReportingGroup"
                    m_entityType = GetType(ReportingGroup)
                    m_DBTableName = "ReportingGroup"
                    m_DBFieldName = "GroupLabel"

                Case "Project"
                    m_entityType = GetType(Project)
                    m_DBTableName = "Projects"
                    m_DBFieldName = "Project"

                Case "Project Group", "ProjectGroup"
                    m_entityType = GetType(ProjectGroup)
                    m_DBTableName = "ProjectGroups"
                    m_DBFieldName = "ProjectGroup"

                Case "User Calculation", "SpreadsheetCalculation"
                    m_entityType = GetType(SpreadsheetCalculation)
                    m_DBTableName = "SpreadsheetOutputs"
                    m_DBFieldName = "Name"

                Case "Category"
                    m_entityType = GetType(Category)
                    m_DBTableName = "Categories"
                    m_DBFieldName = "Name"

                Case "Inter-Tank Flow", "InterTankFlow"
                    m_entityType = GetType(InterTankFlow)
                    m_DBTableName = "InterTankFlowProperties"
                    m_DBFieldName = "Name"

                Case "Network"
                    m_entityType = GetType(Network)
                    m_DBTableName = "GUINetworks"
                    m_DBFieldName = "Network"

                Case "Work Sequence", "WorkSequence"
                    m_entityType = GetType(WorkSequence)
                    m_DBTableName = "WorkSequences"
                    m_DBFieldName = "WorkSequenceName"

                Case "Planned Change", "PlannedChange"
                    m_entityType = GetType(PlannedChange)
                    m_DBTableName = "GUIPlannedChanges"
                    m_DBFieldName = "NameOfChange"

                Case "Curb"
                    m_entityType = GetType(Curb)
                    m_DBTableName = "CurbProperties"
                    m_DBFieldName = "Name"

                Case "Recurrent Payment", "RecurrentPayment"
                    m_entityType = GetType(RecurrentPayment)
                    m_DBTableName = "RecurrentPayments"
                    m_DBFieldName = "PaymentName"

                Case "Activity Group", "ActivityGroup"
                    m_entityType = GetType(ActivityGroup)
                    m_DBTableName = "ActivityGroups"
                    m_DBFieldName = "Name"

                Case "Production-Injection Link", "Connector"
                    m_entityType = GetType(Connector)
                    m_DBTableName = "ConnectorProperties"
                    m_DBFieldName = "Name"

                ' Unrecognised names map to EntityInModel with empty table and field names.
                Case Else
                    m_entityType = GetType(EntityInModel)
                    m_DBTableName = ""
                    m_DBFieldName = ""

            End Select


        End Sub

    End Class

End Module
