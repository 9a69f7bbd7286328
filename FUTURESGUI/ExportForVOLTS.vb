' Exports monthly volumes for the entities of a FUTURES run into the ExportForVOLTS table of a
' chosen database, either for one run or as the difference between two runs. The Load handler
' fills the database, run and VOLTS-name boxes from the active model and from rows already in the
' table. The browse handlers let the user change those boxes, and editing the database box clears
' the run boxes. The OK handler checks both runs and empties the table. For each entity it turns
' cumulative series into month-by-month increments and writes them as grouped inserts.
Imports FUTURES.Core

Friend Class ExportForVOLTS

    ''' <summary>
    ''' The font is applied after InitializeComponent, because the controls it restyles must already
    ''' exist.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Lets the user pick a database file and copies its path into dbBox, which in turn clears both
    ''' run boxes through DBBox_TextChanged.
    ''' </summary>
    Private Sub browse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse.Click
        Try
            Dim myCursor As System.Windows.Forms.Cursor

            myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            Dim openFileDialog As New FutureOpenFileDialog

            With openFileDialog.OFD()

                .FileName = "" 'Reset to void odd caching whereby strange file name is already entered in box
                .Title = "Specify database"

                .ShowDialog(frmMainV2.Instance())

                ' An empty FileName after the dialog closes is the only sign of cancel here, so
                ' the earlier reset to "" is what makes this test reliable.
                If Len(.FileName) = 0 Then
                    'User chose Cancel
                    myCursor = Cursors.Default
                    SetMicePointers(myCursor)
                    Exit Sub
                End If

                dbBox.Text = .FileName

            End With


            myCursor = Cursors.Default
            SetMicePointers(myCursor)

        Catch ex As Exception
            ' Any failure goes to the shared GUI error handler. The form stays open so the user
            ' can try again.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub cancelbutton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelbutton_Renamed.Click
        ' Errors while closing are ignored, so Cancel always tries to close the form.
        On Error Resume Next

        Me.Close()

    End Sub

    ''' <summary>
    ''' A run name only makes sense inside its database, so any edit to the database path empties
    ''' both run boxes. The user must then choose runs again from the new database.
    ''' </summary>
    Private Sub DBBox_TextChanged(sender As Object, e As System.EventArgs) Handles dbBox.TextChanged
        On Error Resume Next

        futureRunBox.Clear()
        futureRunBox2.Clear()

    End Sub

    ''' <summary>
    ''' Fires for each change of the radio button, but only the newly checked state acts. In
    ''' difference mode it shows the second run's label, box and browse button and relabels the
    ''' first run as case 1.
    ''' </summary>
    Private Sub differenceOption_CheckedChanged(sender As Object, e As EventArgs) Handles differenceOption.CheckedChanged

        On Error Resume Next
        ' sender is late-bound, so Checked is resolved at run time. With On Error Resume Next, a
        ' sender without that property is silently skipped.
        If sender.Checked Then
            run1Label.Text = "FUTURES Case 1"
            run2Label.Visible = True
            futureRunBox2.Visible = True
            runBrowse2.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Fills the form's defaults from the active model. Each failure is skipped, so the form opens
    ''' even if part of this fails.
    ''' </summary>
    Private Sub ExportForVOLTS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        FormTools.ConstrainSizeToVisibleScreenArea(Me)

        ' Calling the single-run handler directly brings control visibility in line with the
        ' current radio state before the form is shown.
        Me.singleRunOption_CheckedChanged(singleRunOption, New EventArgs())

        Dim thisRun As Run
        thisRun = frmMainV2.Instance.GetActiveModel(True)

        Dim myRS As FutureRecordSet
        Dim mySQL As String

        If thisRun Is Nothing Then Exit Sub


        ' Setting dbBox triggers DBBox_TextChanged, which clears the run boxes. The run box must
        ' therefore be filled after this line or it would be wiped.
        dbBox.Text = thisRun.Database.Address


        If Not (thisRun.DatabaseRunOpenedFrom(False) Is Nothing) Then
            futureRunBox.Text = thisRun.DatabaseRunOpenedFrom(False).LongName
        End If


        ' Without a database there is no ExportForVOLTS table to read a default VOLTS run name
        ' from.
        If thisRun.Database Is Nothing Then Exit Sub

        ' okButton_Click empties the table before each export, so any rows here come from the last
        ' export. Their VOLTS run name becomes the default.
        mySQL = "SELECT DISTINCT RunNameForVOLTS FROM ExportForVOLTS"
        myRS = thisRun.Database.OpenReadOnlyRecordSet(mySQL)

        ' EOF or BOF means the table is empty and voltsRunBox keeps whatever it had. Otherwise the
        ' first distinct name returned is used.
        If Not (myRS.EOF Or myRS.BOF) Then
            myRS.MoveFirst()
            voltsRunBox.Text = myRS.Fields("RunNameForVOLTS").Value
        End If
        myRS.Close()
        myRS = Nothing

    End Sub
    ''' <summary>
    ''' Runs the export. It validates the runs, clears the table, and for each entity of the first
    ''' run writes one row per calendar month. Every exit, including the early Exit Sub paths,
    ''' passes through Finally, which restores the cursor and closes the form.
    ''' </summary>
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okbutton.Click
        Dim startTime As Date
        Dim myCursor As System.Windows.Forms.Cursor

        Try

            startTime = Now()


            myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)


            Dim futureDBRunSpec, voltsRunSpec As String, futureDBRun, futureDBRun2 As DatabaseRun
            Dim futureDBRunDifference As String
            Dim mySQL As String, myRunKeywords As String
            Dim myWellRS As FutureRecordSet, myTablesRS As FutureRecordSet
            Dim myInsertion As SqlInsertion

            Dim db As FUTUREDatabase


            futureDBRunSpec = Trim(futureRunBox.Text)

            ' The label written to RunNameForFUTURE records which runs were combined. For runs "A"
            ' and "B" it becomes "(A) - (B)".
            If differenceOption.Checked Then
                Dim futureDBRunSpec2 As String = Trim(futureRunBox2.Text)
                futureDBRunDifference = "(" & futureDBRunSpec & ") - (" & futureDBRunSpec2 & ")"
            Else
                futureDBRunDifference = futureDBRunSpec
            End If

            voltsRunSpec = Trim(voltsRunBox.Text)

            ' The database is taken from the typed address in dbBox, not from the active model, so
            ' the user can export from a different database.
            db = FUTUREApplication.Instance().FutureDatabaseFromAddress(dbBox.Text)


            If db Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to connect to database " & dbBox.Text, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                myCursor = Cursors.Default
                SetMicePointers(myCursor)
                Exit Sub
            End If



            'Check that user has read permission for the FUTURES run
            futureDBRun = db.DatabaseRunFromLongName(futureDBRunSpec)
            If futureDBRun Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to find the run '" & futureDBRunSpec & "'", MsgBoxStyle.Critical, "Evvezo FUTURES")
                Exit Sub
            End If
            If Not futureDBRun.ReadPermission() Then
                EvvezoTaskDialog.EvvezoMsgBox("You do not have read permission for the run '" & futureDBRunSpec & "'.", MsgBoxStyle.Critical, "Evvezo FUTURES")
                Exit Sub
            End If

            ' The second run is checked only in difference mode. futureDBRun2 stays unset
            ' otherwise, and the later difference code reads it only when this option is checked.
            If differenceOption.Checked Then
                Dim futureDBRunSpec2 As String = Trim(futureRunBox2.Text)
                futureDBRun2 = db.DatabaseRunFromLongName(futureDBRunSpec2)
                If futureDBRun2 Is Nothing Then
                    EvvezoTaskDialog.EvvezoMsgBox("Unable to find the run '" & futureDBRunSpec2 & "'", MsgBoxStyle.Critical, "Evvezo FUTURES")
                    Exit Sub
                End If
                If Not futureDBRun2.ReadPermission() Then
                    EvvezoTaskDialog.EvvezoMsgBox("You do not have read permission for the run '" & futureDBRunSpec2 & "'.", MsgBoxStyle.Critical, "Evvezo FUTURES")
                    Exit Sub
                End If
            End If


            ' Every existing row is removed, not just rows for this run, so the table holds one
            ' export at a time.
            mySQL = "DELETE FROM ExportForVOLTS"
            db.Execute(mySQL, True)


            ' Entity names come only from the first run. An entity present only in the second run
            ' is not exported. Quotes are doubled so an ID containing ' stays inside the SQL
            ' string literal.
            myRunKeywords = "SELECT DISTINCT Name FROM CumulativesandPressures WHERE Run = '" & Replace(futureDBRun.ID, "'", "''") & "'  ORDER BY Name"

            myTablesRS = db.OpenReadOnlyRecordSet(myRunKeywords)
            ' With no entities the error is raised after the table has already been emptied. The
            ' Catch block then reports it.
            If myTablesRS.EOF Then
                myTablesRS.Close()
                Err.Raise(7001, " ExportForVOLTS.okButton_Click", "No wells found in the run " & futureDBRunSpec)
            Else
                myTablesRS.MoveFirst()
            End If

            ' Every column is declared once with a typed placeholder value. Each row then only
            ' changes values, and EntityName and DateAtStartOfMonth are overwritten before any row
            ' is submitted.
            myInsertion = New FUTURES.Core.SqlInsertion(db)
            myInsertion.TableName = "ExportForVOLTS"
            myInsertion.AddField("RunNameForFUTURE", futureDBRunDifference, FutureDataType.ftString)
            myInsertion.AddField("RunNameForVOLTS", voltsRunSpec, FutureDataType.ftString)
            myInsertion.AddField("EntityName", "Dummy6984783", FutureDataType.ftString)
            myInsertion.AddField("DateAtStartOfMonth", Date.MinValue, FutureDataType.ftDate)
            myInsertion.AddField("Oil", 0.0, FutureDataType.ftDouble)
            myInsertion.AddField("ProducedGas", 0.0, FutureDataType.ftDouble)
            myInsertion.AddField("InjectionGas", 0.0, FutureDataType.ftDouble)
            myInsertion.AddField("InjectionWater", 0.0, FutureDataType.ftDouble)
            myInsertion.AddField("ProducedWater", 0.0, FutureDataType.ftDouble)
            myInsertion.AddField("LiftGas", 0.0, FutureDataType.ftDouble)

            Dim entityName As String


            Dim doProducedOil, doProducedGas, doInjectionGas, doInjectionWater, doProducedWater As Boolean, doLiftGas As Boolean
            Dim producedOil As xyFunction
            Dim producedGas As xyFunction
            Dim injectionGas As xyFunction
            Dim producedWater As xyFunction
            Dim injectionWater As xyFunction
            Dim liftGas As xyFunction

            Dim doProducedOil2, doProducedGas2, doInjectionGas2, doInjectionWater2, doProducedWater2 As Boolean, doLiftGas2 As Boolean
            Dim producedOil2 As xyFunction
            Dim producedGas2 As xyFunction
            Dim injectionGas2 As xyFunction
            Dim producedWater2 As xyFunction
            Dim injectionWater2 As xyFunction
            Dim liftGas2 As xyFunction


            ' minDate and maxDate span the months written for the current entity. In difference
            ' mode they are widened to cover both runs.
            Dim minDate As Date
            Dim maxDate As Date
            Do
                'next entity
                entityName = myTablesRS.Fields("Name").Value
                myInsertion.ChangeValue("EntityName", entityName)

                ' Rows are ordered by DatePoint, so the first row gives the earliest date and the
                ' last row gives the latest.
                mySQL = "SELECT * FROM CumulativesandPressures WHERE Name = '" & Replace(entityName, "'", "''") & "' AND Run = '" & Replace(futureDBRun.ID, "'", "''") & "' ORDER BY DatePoint"
                myWellRS = db.OpenReadOnlyRecordSet(mySQL)
                ' With no rows for this entity, no series is loaded for the first run. Every month
                ' written below then carries zero for it.
                If myWellRS.EOF Then
                    doProducedOil = False
                    doProducedGas = False
                    doProducedWater = False
                    doInjectionGas = False
                    doInjectionWater = False
                    doLiftGas = False
                Else

                    myWellRS.MoveFirst()
                    minDate = myWellRS.Fields("DatePoint").Value
                    myWellRS.MoveLast()
                    maxDate = myWellRS.Fields("DatePoint").Value


                    ' The flags are read while the recordset sits on the last row, so each tests
                    ' the final cumulative value. A quantity whose cumulative is zero or null at
                    ' the end is skipped, and nulls count as 0.
                    If RemoveDBNulls(myWellRS.Fields("Oil").Value, 0.0) > 0 Then
                        doProducedOil = True
                    Else
                        doProducedOil = False
                    End If

                    If RemoveDBNulls(myWellRS.Fields("Oil").Value, 0.0) > 0 Then
                        doProducedOil = True
                    Else
                        doProducedOil = False
                    End If

                    If RemoveDBNulls(myWellRS.Fields("Gas").Value, 0.0) > 0 Then
                        doProducedGas = True
                    Else
                        doProducedGas = False
                    End If

                    If RemoveDBNulls(myWellRS.Fields("Water").Value, 0.0) > 0 Then
                        doProducedWater = True
                    Else
                        doProducedWater = False
                    End If
                    If RemoveDBNulls(myWellRS.Fields("InjectionGas").Value, 0.0) > 0 Then
                        doInjectionGas = True
                    Else
                        doInjectionGas = False
                    End If
                    If RemoveDBNulls(myWellRS.Fields("InjectionWater").Value, 0.0) > 0 Then
                        doInjectionWater = True
                    Else
                        doInjectionWater = False
                    End If
                    If RemoveDBNulls(myWellRS.Fields("LiftGas").Value, 0.0) > 0 Then
                        doLiftGas = True
                    Else
                        doLiftGas = False
                    End If

                    ' One xyFunction per flagged quantity is built from the DatePoint column and
                    ' that quantity's cumulative column. Only those with a set flag are later
                    ' evaluated.
                    If doProducedOil Then
                        producedOil = New xyFunction
                        producedOil.LoadFromRecordSet(myWellRS, "DatePoint", "Oil", Nothing, Nothing)
                    End If
                    If doProducedGas Then
                        producedGas = New xyFunction
                        producedGas.LoadFromRecordSet(myWellRS, "DatePoint", "Gas", Nothing, Nothing)
                    End If
                    If doProducedWater Then
                        producedWater = New xyFunction
                        producedWater.LoadFromRecordSet(myWellRS, "DatePoint", "Water", Nothing, Nothing)
                    End If
                    If doInjectionGas Then
                        injectionGas = New xyFunction
                        injectionGas.LoadFromRecordSet(myWellRS, "DatePoint", "InjectionGas", Nothing, Nothing)
                    End If
                    If doInjectionWater Then
                        injectionWater = New xyFunction
                        injectionWater.LoadFromRecordSet(myWellRS, "DatePoint", "InjectionWater", Nothing, Nothing)
                    End If
                    If doLiftGas Then
                        liftGas = New xyFunction
                        liftGas.LoadFromRecordSet(myWellRS, "DatePoint", "LiftGas", Nothing, Nothing)
                    End If
                End If
                myWellRS.Close()

                If differenceOption.Checked Then
                    mySQL = "SELECT * FROM CumulativesandPressures WHERE Name = '" & Replace(entityName, "'", "''") & "' AND Run = '" & Replace(futureDBRun2.ID, "'", "''") & "' ORDER BY DatePoint"
                    myWellRS = db.OpenReadOnlyRecordSet(mySQL)
                    If myWellRS.EOF Then

                        doProducedOil2 = False
                        doProducedWater2 = False
                        doProducedGas2 = False
                        doInjectionWater2 = False
                        doInjectionGas2 = False
                        doLiftGas2 = False
                    Else
                        myWellRS.MoveFirst()
                        ' Widening the range to the second run's dates makes the monthly loop
                        ' cover months where only the second run has data.
                        If minDate > myWellRS.Fields("DatePoint").Value Then minDate = myWellRS.Fields("DatePoint").Value
                        myWellRS.MoveLast()
                        If maxDate < myWellRS.Fields("DatePoint").Value Then maxDate = myWellRS.Fields("DatePoint").Value

                        If RemoveDBNulls(myWellRS.Fields("Oil").Value, 0.0) > 0 Then
                            doProducedOil2 = True
                        Else
                            doProducedOil2 = False
                        End If

                        If RemoveDBNulls(myWellRS.Fields("Oil").Value, 0.0) > 0 Then
                            doProducedOil2 = True
                        Else
                            doProducedOil2 = False
                        End If

                        If RemoveDBNulls(myWellRS.Fields("Gas").Value, 0.0) > 0 Then
                            doProducedGas2 = True
                        Else
                            doProducedGas2 = False
                        End If

                        If RemoveDBNulls(myWellRS.Fields("Water").Value, 0.0) > 0 Then
                            doProducedWater2 = True
                        Else
                            doProducedWater2 = False
                        End If
                        If RemoveDBNulls(myWellRS.Fields("InjectionGas").Value, 0.0) > 0 Then
                            doInjectionGas2 = True
                        Else
                            doInjectionGas2 = False
                        End If
                        If RemoveDBNulls(myWellRS.Fields("InjectionWater").Value, 0.0) > 0 Then
                            doInjectionWater2 = True
                        Else
                            doInjectionWater2 = False
                        End If
                        If RemoveDBNulls(myWellRS.Fields("LiftGas").Value, 0.0) > 0 Then
                            doLiftGas2 = True
                        Else
                            doLiftGas2 = False
                        End If


                        If doProducedOil2 Then
                            producedOil2 = New xyFunction
                            producedOil2.LoadFromRecordSet(myWellRS, "DatePoint", "Oil", Nothing, Nothing)
                        End If
                        If doProducedGas2 Then
                            producedGas2 = New xyFunction
                            producedGas2.LoadFromRecordSet(myWellRS, "DatePoint", "Gas", Nothing, Nothing)
                        End If
                        If doProducedWater2 Then
                            producedWater2 = New xyFunction
                            producedWater2.LoadFromRecordSet(myWellRS, "DatePoint", "Water", Nothing, Nothing)
                        End If
                        If doInjectionGas2 Then
                            injectionGas2 = New xyFunction
                            injectionGas2.LoadFromRecordSet(myWellRS, "DatePoint", "InjectionGas", Nothing, Nothing)
                        End If
                        If doInjectionWater2 Then
                            injectionWater2 = New xyFunction
                            injectionWater2.LoadFromRecordSet(myWellRS, "DatePoint", "InjectionWater", Nothing, Nothing)
                        End If
                        If doLiftGas2 Then
                            liftGas2 = New xyFunction
                            liftGas2.LoadFromRecordSet(myWellRS, "DatePoint", "LiftGas", Nothing, Nothing)
                        End If
                    End If
                    myWellRS.Close()
                End If


                ' The loop starts on the first day of minDate's month. With minDate 15 Mar and
                ' maxDate 10 May, rows are written for 1 Mar, 1 Apr and 1 May, and the loop stops
                ' at 1 Jun. If maxDate were exactly 1 May, only Mar and Apr would be written.
                Dim dateStep As Date = DateSerial(Year(minDate), Month(minDate), 1)

                Dim nextDateStep As Date
                Dim prestepOil As Double, postOil As Double
                Dim preStepGas As Double, postStepGas As Double
                Dim preStepProducedGas As Double, postStepProducedGas As Double
                Dim preStepInjectionGas As Double, postStepInjectionGas As Double
                Dim preStepWater As Double, postStepWater As Double
                Dim preStepInjectionWater As Double, postStepInjectionWater As Double
                Do Until dateStep >= maxDate
                    nextDateStep = DateAdd(DateInterval.Month, 1, dateStep)
                    ' Every accumulator and column is reset each month. A quantity that is skipped
                    ' then writes 0 rather than the previous month's value, and no unused lift-gas
                    ' figure is subtracted from gas.
                    prestepOil = 0.0
                    preStepGas = 0.0
                    preStepProducedGas = 0.0
                    preStepInjectionGas = 0.0
                    preStepWater = 0.0
                    preStepInjectionWater = 0.0
                    postStepGas = 0.0
                    myInsertion.ChangeValue("Oil", 0.0)
                    myInsertion.ChangeValue("LiftGas", 0.0)
                    myInsertion.ChangeValue("ProducedGas", 0.0)
                    myInsertion.ChangeValue("InjectionGas", 0.0)
                    myInsertion.ChangeValue("ProducedWater", 0.0)
                    myInsertion.ChangeValue("InjectionWater", 0.0)

                    myInsertion.ChangeValue("DateAtStartOfMonth", dateStep)
                    If doProducedOil Then
                        ' A monthly volume is the cumulative at the next month start minus the
                        ' cumulative at this month start, clamped at zero. For cumulatives of 1000
                        ' on 1 Mar and 1200 on 1 Apr, Mar gets 200. A falling cumulative gives 0,
                        ' not a negative.
                        prestepOil = Max(0.0, (producedOil.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedOil.f(ftCDbl(dateStep), True, False, Double.NaN)))
                        myInsertion.ChangeValue("Oil", prestepOil)
                    End If
                    If doLiftGas Then
                        ' Lift gas must be computed before produced gas, because produced gas
                        ' subtracts it.
                        preStepGas = Max(0.0, (liftGas.f(ftCDbl(nextDateStep), True, False, Double.NaN) - liftGas.f(ftCDbl(dateStep), True, False, Double.NaN)))
                        myInsertion.ChangeValue("LiftGas", preStepGas)
                    End If
                    If doProducedGas Then
                        ' Lift gas is taken out of the gas increment. A gas rise of 500 with 120
                        ' of lift gas gives ProducedGas 380. The result is clamped at zero.
                        preStepProducedGas = Max(0.0, (producedGas.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedGas.f(ftCDbl(dateStep), True, False, Double.NaN) - preStepGas))
                        myInsertion.ChangeValue("ProducedGas", preStepProducedGas)
                    End If
                    If doInjectionGas Then
                        preStepInjectionGas = Max(0.0, (injectionGas.f(ftCDbl(nextDateStep), True, False, Double.NaN) - injectionGas.f(ftCDbl(dateStep), True, False, Double.NaN)))
                        myInsertion.ChangeValue("InjectionGas", preStepInjectionGas)
                    End If
                    If doProducedWater Then
                        preStepWater = Max(0.0, (producedWater.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedWater.f(ftCDbl(dateStep), True, False, Double.NaN)))
                        myInsertion.ChangeValue("ProducedWater", preStepWater)
                    End If
                    If doInjectionWater Then
                        preStepInjectionWater = Max(0.0, (injectionWater.f(ftCDbl(nextDateStep), True, False, Double.NaN) - injectionWater.f(ftCDbl(dateStep), True, False, Double.NaN)))
                        myInsertion.ChangeValue("InjectionWater", preStepInjectionWater)
                    End If
                    ' In difference mode each column becomes case 1 minus case 2 for the same
                    ' month, with no clamp, so it can be negative. For example, 200 minus 250
                    ' gives -50. If the second run lacks a quantity, the column keeps the first
                    ' run's value.
                    If differenceOption.Checked Then


                        If doProducedOil2 Then
                            postOil = Max(0.0, (producedOil2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedOil2.f(ftCDbl(dateStep), True, False, Double.NaN)))
                            myInsertion.ChangeValue("Oil", prestepOil - postOil)
                        End If
                        If doLiftGas2 Then
                            postStepGas = Max(0.0, (liftGas2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - liftGas2.f(ftCDbl(dateStep), True, False, Double.NaN)))
                            myInsertion.ChangeValue("LiftGas", preStepGas - postStepGas)
                        End If
                        If doProducedGas2 Then
                            ' The second run's produced gas likewise excludes its own lift gas,
                            ' through postStepGas. That value was reset to 0 this month when the
                            ' second run has no lift gas.
                            postStepProducedGas = Max(0.0, (producedGas2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedGas2.f(ftCDbl(dateStep), True, False, Double.NaN) - postStepGas))
                            myInsertion.ChangeValue("ProducedGas", preStepProducedGas - postStepProducedGas)
                        End If
                        If doInjectionGas2 Then
                            postStepInjectionGas = Max(0.0, (injectionGas2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - injectionGas2.f(ftCDbl(dateStep), True, False, Double.NaN)))
                            myInsertion.ChangeValue("InjectionGas", preStepInjectionGas - postStepInjectionGas)
                        End If
                        If doProducedWater2 Then
                            postStepWater = Max(0.0, (producedWater2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - producedWater2.f(ftCDbl(dateStep), True, False, Double.NaN)))
                            myInsertion.ChangeValue("ProducedWater", preStepWater - postStepWater)
                        End If
                        If doInjectionWater2 Then
                            postStepInjectionWater = Max(0.0, (injectionWater2.f(ftCDbl(nextDateStep), True, False, Double.NaN) - injectionWater2.f(ftCDbl(dateStep), True, False, Double.NaN)))
                            myInsertion.ChangeValue("InjectionWater", preStepInjectionWater - postStepInjectionWater)
                        End If
                    End If


                    ' Each month becomes one row in the pending group. Nothing is written per row
                    ' here; the group is submitted after all entities.
                    myInsertion.SubmitCurrentValuesToGroup()

                    dateStep = nextDateStep
                Loop

                ' Loop Until tests EOF after the body, which is safe only because the
                ' empty-recordset case was stopped earlier by the raised error.
                myTablesRS.MoveNext()

            Loop Until myTablesRS.EOF

            ' All accumulated rows are submitted together. The wait below makes the success
            ' message and elapsed time come after the background writes finish.
            myInsertion.SubmitGroup()

            myTablesRS.Close()
            myWellRS = Nothing
            myTablesRS = Nothing
            db.PauseUntilBackgroundTransactionsExecuted("Export to VOLTS")

            Dim elapsed As TimeSpan = Now() - startTime

            myCursor = Cursors.Default
            SetMicePointers(myCursor)

            Dim msg As String
            msg = "Data successfully written to ExportForVOLTS table" & vbLf & "Time taken = "
            ' Only the minutes and seconds parts of the TimeSpan are shown, and minutes only when
            ' nonzero. For 75 seconds the message reads "1 mins; 15 secs".
            If elapsed.Minutes > 0 Then msg = msg & CStr(elapsed.Minutes) & " mins; "
            msg = msg & CStr(elapsed.Seconds) & " secs"

            EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' This also runs after the early Exit Sub returns and after errors. The cursor is
            ' therefore always restored and the form always closes, whether the export succeeded
            ' or not.
            myCursor = Cursors.Default
            SetMicePointers(myCursor)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of differenceOption_CheckedChanged. It hides the second run's controls and relabels
    ''' the first box. Load also calls it to set the initial layout.
    ''' </summary>
    Private Sub singleRunOption_CheckedChanged(sender As Object, e As EventArgs) Handles singleRunOption.CheckedChanged

        On Error Resume Next
        If sender.Checked Then
            run1Label.Text = "FUTURES Case name"
            run2Label.Visible = False
            futureRunBox2.Visible = False
            runBrowse2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both browse buttons. sender decides which run box receives the chosen
    ''' run. The dialog is rooted at the current dbBox path, so the chosen run belongs to that
    ''' database.
    ''' </summary>
    Private Sub runBrowse_Click(sender As Object, e As EventArgs) Handles runBrowse.Click, runBrowse2.Click
        On Error Resume Next
        If sender Is runBrowse Then
            FileUtilities.ShowOpenRunDialog(futureRunBox, dbBox.Text, FUTUREDatabase.RecentFolderTypes.ExportForVOLTS, EvvezoBrowser.TypesToOpen.Forecasts, False)
        Else
            FileUtilities.ShowOpenRunDialog(futureRunBox2, dbBox.Text, FUTUREDatabase.RecentFolderTypes.ExportForVOLTS, EvvezoBrowser.TypesToOpen.Forecasts, False)
        End If
    End Sub
End Class
