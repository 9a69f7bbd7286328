Imports FUTURES.GUI.Shared
Imports FUTURES.Core
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement


Public Class FUTUREApplicationInGui
    Private Shared m_Instance As FUTUREApplicationInGui

    ''' <summary>
    ''' Creates the single instance on first call. Until then, Instance returns Nothing.
    ''' </summary>
    Public Shared Function GetNewOrExistingInstance() As FUTUREApplicationInGui
        If m_Instance Is Nothing Then m_Instance = New FUTUREApplicationInGui
        Return m_Instance
    End Function

    Private Sub New()
        ' A second construction throws, so every caller must go through GetNewOrExistingInstance.
        If m_Instance IsNot Nothing Then
            Throw New System.InvalidOperationException("Only one instance of FUTUREApplicationInGui is allowed.")
        Else
            m_Instance = Me
        End If
    End Sub

    Public Shared ReadOnly Property Instance() As FUTUREApplicationInGui
        Get
            Return m_Instance
        End Get
    End Property

    Friend Shared Sub HandleRequestFilePassword(sender As Object, ByVal e As RequestFilePasswordEventArgs)
        Try
            ' Set before the dialog is shown, so the request counts as handled even if the dialog
            ' fails and the exception is swallowed below. In that case, and on cancel,
            ' FilePassword is left unset.
            e.Handled = True

            Dim dlgPswd As New frmDBLogin
            With dlgPswd
                .txtUserName.Visible = False
                .UserNameLabel.Text = "Enter .ftrl file password (same for all users). "
                .passLabel.Text = "File password"
                .Text = e.ForDatabase.Address & " - login"
                .txtPassword.Text = ""
                ' When raised from a worker thread, the dialog is shown without an owner, since
                ' the main form cannot be used as owner from another thread.
                If frmMainV2.Instance.InvokeRequired Then
                    .ShowDialog()
                Else
                    .ShowDialog(frmMainV2.Instance)
                End If
                If .LoginCancelled = False Then
                    ' Leading and trailing spaces are trimmed, so a password cannot start or end
                    ' with a space.
                    e.FilePassword = Trim(.txtPassword.Text)
                End If
                .Close()
            End With

            dlgPswd.Dispose()
            dlgPswd = Nothing

            'If this is invoked (i.e. event raised) from a separate thread, then we bring the main form to front a slightly delayed
            'action. Otherwise, an Application Not Responding "Ghost Form" appears
            If (Not frmMainV2.Instance.InvokeRequired) And (FUTureApplication.Instance.LicenceLevelHeld) Then
                frmMainV2.Instance.Show()
            End If

        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Configures the color that coloured X time charts will show for "Fluid Gases", the combined flow of all gas lift within a model.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForTotalGas() As System.Drawing.Color
        Get
            ' An OilPlotColour of "Red" selects one colour scheme and any other value selects the
            ' alternative. The setting is read on every get, so a change applies on the next chart
            ' draw. Several streams swap colours between the schemes: oil with production gas,
            ' condensate with solution gas, and fuel gas with fuel oil. When changing one colour,
            ' keep each pair distinct in both schemes.
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.DarkGreen
            Else
                Return Drawing.Color.DarkOrange
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the color that coloured X time charts will show for injected gas streams.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForInjectionGas() As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.Green
            Else
                Return Drawing.Color.HotPink
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the color that coloured X time charts will show for injected water streams.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForInjectionWater() As System.Drawing.Color
        Get
            Return frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X time charts will show for gas produced from the reservoir.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForProductionGas() As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.LimeGreen
            Else
                Return Drawing.Color.Red
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the color that coloured X time charts will show for gas lift streams.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForLiftGas() As System.Drawing.Color
        Get
            Return Drawing.Color.Brown
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will show for "Solution Gas Flow" , i.e. gas produced from the reservoir less gas lifted.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForSolutionGas() As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.GreenYellow
            Else
                Return Drawing.Color.Salmon
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will show for "Oil Flow" (rather than condensate/associated gas).
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForOil() As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.Red
            Else
                Return Drawing.Color.LimeGreen
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the color that coloured X time charts will show for condensate (rather than oil).
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForCondensate() As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.Salmon
            Else
                Return Drawing.Color.GreenYellow
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts show for fuel gas utilised.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForFuelGas As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.LightSeaGreen
            Else
                Return Drawing.Color.DarkSalmon
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts show for fuel oil utilised.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForFuelOil As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.DarkSalmon
            Else
                Return Drawing.Color.LightSeaGreen
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts show for gas flared off at gas injection wells .
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForFlare As System.Drawing.Color
        Get
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                Return Drawing.Color.SeaGreen
            Else
                Return Drawing.Color.MediumVioletRed
            End If
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for power supplied.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForPowerSupplied As System.Drawing.Color
        Get
            Return Drawing.Color.Goldenrod
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for power used.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForPowerUsed As System.Drawing.Color
        Get
            Return Drawing.Color.DarkGoldenrod
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for power generated at GTEs.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForPowerGenerated As System.Drawing.Color
        Get
            Return Drawing.Color.MediumPurple
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for greenhouse gas emissions.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForGHG As System.Drawing.Color
        Get
            Return Drawing.Color.DeepSkyBlue
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for water flows (i.e. regardless of source).
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForWater As System.Drawing.Color
        Get
            Return Drawing.Color.Blue
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will show for liquid flow prods.
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForLiquid As System.Drawing.Color
        Get
            Return Drawing.Color.Purple
        End Get
    End Property

    ''' <summary>
    ''' Configures the colour that coloured X Time charts will generally show for "Other or Unknown"
    ''' User-Defined Fluid Composition
    ''' </summary>
    Public Shared ReadOnly Property ChartColorForUserDefinedFluid As System.Drawing.Color
        Get
            ' Yellow darkened by 20 percent, giving (204,204,0).
            Return ShadeColor(Drawing.Color.Yellow, -0.2)
        End Get
    End Property

    ''' <summary>
    ''' Shade must stay within -1 to 1. Outside that range a channel leaves 0 to 255 and
    ''' Color.FromArgb throws. The alpha channel is kept unchanged.
    ''' </summary>
    Public Shared Function ShadeColor(BaseColor As System.Drawing.Color, Shade As Single) As System.Drawing.Color
        '' Create a color by making a base color lighter or darker.
        '
        'Shade should be between -1 (total black) and 1 (total white)
        '0 returns the base color unaltered

        Dim red As Double = CDbl(BaseColor.R)
        Dim green As Double = CDbl(BaseColor.G)
        Dim blue As Double = CDbl(BaseColor.B)
        Dim Factor As Double

        Select Case Shade
            Case 0
            ' Lightening moves each channel toward 255 by the Shade fraction. For example, yellow
            ' (255,255,0) at 0.5 becomes (255,255,128), because CInt rounds 127.5 to even.
            Case Is > 0
                Factor = Shade
                red = (255 - red) * Factor + red
                green = (255 - green) * Factor + green
                blue = (255 - blue) * Factor + blue
            ' Darkening scales each channel toward 0. For example, yellow at -0.2 gives a factor
            ' of 0.8 and becomes (204,204,0).
            Case Is < 0
                Factor = 1.0 + Shade
                red = red * Factor
                green = green * Factor
                blue = blue * Factor
        End Select

        Return Drawing.Color.FromArgb(
             CInt(BaseColor.A),
             CInt(red),
             CInt(green),
             CInt(blue))

    End Function

    ''' <summary>
    ''' Returns the maximum date (1 Jan 2200) to be used with the TeeChart SetScale function for time series based charts
    ''' </summary>
    Public Shared ReadOnly Property MaxDateForTeeChart() As DateTime
        Get
            ' A new value is built on each read. Chart scales set with this maximum cover any
            ' forecast date before 2200.
            Return New DateTime(2200, 1, 1)
        End Get
    End Property

    ''' <summary>
    ''' Oens the specified Database Run (i.e. a Model or Scenario).
    ''' </summary>
    ''' <param name="dbItem"></param>
    ''' <remarks></remarks>
    Public Sub OpenDBItem(ByVal dbItem As FUTURES.Core.DatabaseItem)
        If dbItem Is Nothing Then Throw New ArgumentNullException(NameOf(dbItem))
        Dim itemType As Type = dbItem.GetType 'Note: If an error happens on this declaration in Visual Studio Community edition, simply clean the solution and recompile.
        ' Types are matched exactly with Is GetType, not with TypeOf. A subclass of
        ' DatabasePipeline or DatabaseRun therefore falls through to the NotImplementedException
        ' branch.
        If itemType Is GetType(DatabasePipeline) Then
            frmMainV2.Instance.OpenDBPipeline(dbItem)
        ElseIf itemType Is GetType(DatabaseRun) Then
            OpenDBrun(dbItem)
        Else
            Throw New System.NotImplementedException("'" & dbItem.Name & "' is a " & dbItem.GetType.ToString & " and procedures for opening these types have not yet been defined.")
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to proceed with opening or using a Model whose last entert database write has not been completed,
    ''' as is shown by its DBProperties.
    ''' </summary>
    ''' <param name="dbRunToCheck"></param>
    ''' <returns>True iff it is possible and safe to use the Model despite missing data.</returns>
    Public Shared Function CheckIfOkToContinueWithIncompleteData(ByVal dbRunToCheck As DatabaseRun) As Boolean

        ' A Model modified within the last 20 minutes is taken to be still mid-write and is
        ' refused outright. Older incomplete writes are treated as failed saves, which the user
        ' may open only if the application option allows it. The subtraction assumes
        ' DateLastModified uses the same local clock as Now.
        If (Now - dbRunToCheck.DateLastModified).TotalMinutes > 20 Then
            If FUTureApplication.Instance.AllowOpeningOfPossiblyDamagedModels Then
                Dim msg As String = $"The Model '{dbRunToCheck.Name}' may not have saved correctly (see Session Log). Do you want to continue and open this version of the Model?" & Environment.NewLine & Environment.NewLine & "If you choose 'Yes', you should check if any data is missing. If you choose 'No', you can revert to one of the Model's back-up copies, using the option Main Menu > File > Open Previous Version of Model in Database. " & Environment.NewLine & Environment.NewLine & "If this happens more than once, please contact Evvezo or, as a short-term work-around, use the option Main Menu > Tools > Options > Disable batch writing for all databases."

                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Evvezo FUTURES") Then
                    Return True
                Else
                    Return False
                End If
            Else
                EvvezoTaskDialog.ShowWarningMessage(frmMainV2.Instance, $"The Model '{dbRunToCheck.Name}' did not save correctly (see Session Log). You will need to revert to one of its back-up copies, using the option Main Menu > File > Open Previous Version of Model in Database. " & Environment.NewLine & Environment.NewLine & "If this happens more than once, please contact Evvezo or, as a short-term work-around, use the option Main Menu > Tools > Options > Allow opening of Models that are damaged or saved by a newer version. ", "Open Model", "", "")
                Return False
            End If
        Else
            EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, $"The Model '{dbRunToCheck.Name}' is still being written to the database and so cannot be opened. Wait a few minutes and then try again.", "Saving your changes...", "", "")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Opens a Model within FUTURE from its Database settings.
    ''' </summary>
    ''' <param name="dbRunToOpen"></param>
    ''' <remarks></remarks>
    Public Sub OpenDBrun(ByVal dbRunToOpen As FUTURES.Core.DatabaseRun)

        Dim fname As DBItemFileEntry
        Dim MsgBuffer As String
        Dim ForceReadOnly As Boolean = False
        Dim FirstTimeWarned As Date
        Dim isReadOnlyNow As Boolean = False
        Dim CheckIfUnlocked As Boolean = False
        Dim OpenOverrides As DBRunOpenOverrides = 0 'No overrides by default
        With dbRunToOpen
            ' Re-read the stored properties first so that every following check sees the current
            ' database state, not what was cached when the item was listed.
            .ReadRunProperties()
            ' Order matters here. The incomplete-write check comes first because it may exit
            ' before any permission or version message is shown. Accepting it adds an override
            ' flag that is passed on to OpenModel.
            If Not .PropertiesWriteCompleted Then
                If Not CheckIfOkToContinueWithIncompleteData(dbRunToOpen) Then
                    Exit Sub
                End If
                OpenOverrides = OpenOverrides Or DBRunOpenOverrides.ContinueWithIncompleteData
            End If

            ' A missing read permission throws, so the caller must handle this. All other refusals
            ' in this method simply exit without opening anything.
            If Not .ReadPermission Then
                Throw New FUTUREException($"You do not have read permission for the Model '{dbRunToOpen.Name}'.")
            ElseIf (.RunType = DatabaseRun.RunTypes.Model) And (dbRunToOpen.DBformat > FUTureDatabase.DBformat) Then
                'Model may be not be readable correctly by this version of Future, but the user may have an update or may still want to try
                OpenOverrides = OpenOverrides And Not DBRunOpenOverrides.OpenNewerFormatModel

                Dim msg As String
                If FUTureApplication.Instance.AllowOpeningOfPossiblyDamagedModels Then
                    msg = "The Model '" & dbRunToOpen.LongName & "' was saved in a more recent database format. Normally, FUTURES does not open such Models, because it would fail to read the new settings. Do you want to override this restriction? "

                    Dim rslt As MsgBoxResult = EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Evvezo FUTURES")

                    If rslt = MsgBoxResult.Yes Then
                        OpenOverrides = OpenOverrides Or DBRunOpenOverrides.OpenNewerFormatModel
                    End If
                Else
                    msg = "The Model '" & dbRunToOpen.LongName & "' was saved by a more recent version of FUTURES that uses updated data formats to save Model settings. This version of FUTURES (" & FUTureApplication.Instance.VersionString & ") would fail to read some settings. Please update your version of  "

                    EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.Exclamation, "Model saved by newer version")
                End If

                ' The Model opens only if the user explicitly answered Yes above. The non-override
                ' message path always leaves the flag clear and so always exits here.
                If OpenOverrides.HasFlag(DBRunOpenOverrides.OpenNewerFormatModel) = False Then
                    'Too risky to open model, cancel
                    Exit Sub
                End If
            End If


            ' Only the first matching reason sets the message: frozen beats missing write
            ' permission, which beats a lock. A frozen and locked Model shows only the frozen
            ' text.
            If .Frozen Then
                ForceReadOnly = True

                MsgBuffer = "The Model '" & .LongName &
                "' has been frozen. If you try to recalculate or save any changes, you will be prompted for a new Model name."
            ElseIf (Not .WritePermission) Then
                ForceReadOnly = True

                MsgBuffer = "You have read-only permission for the Model '" & .LongName &
                "'. If you try to recalculate or save any changes, you will be prompted for a new Model name."

            ElseIf .Locked Then
                ForceReadOnly = True

                MsgBuffer = "The Model '" & .LongName &
                "' has been locked by user '" & .NameOfUserLockingRun & "' since " & .DateTimeRunLocked &
                " and will be opened read-only. If you try to recalculate or save any changes, you will be prompted for a new Model name."

            End If

            ' Cancel aborts the open. OK opens the Model read-only.
            If ForceReadOnly Then
                isReadOnlyNow = True
                FirstTimeWarned = Now()
                Dim answer As MsgBoxResult = EvvezoTaskDialog.EvvezoMsgBox(MsgBuffer, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Evvezo FUTURES")
                If answer = MsgBoxResult.Cancel Then Exit Sub

                If CheckIfUnlocked And ((Now() - FirstTimeWarned).TotalSeconds > 3) Then
                    ' i.e. if the user sits for a while, without clicking OK, then the
                    'lock may have already been removed by another (or the same?) user
                    dbRunToOpen.ReadRunProperties()
                    If Not dbRunToOpen.Locked Then
                        EvvezoTaskDialog.EvvezoMsgBox("The lock has just been removed. The run will open normally.", MsgBoxStyle.Information, "Evvezo FUTURES")
                        isReadOnlyNow = False
                    End If
                End If
            End If

            ' The restore location is asked for before the skeleton run is closed. Cancelling a
            ' restore therefore leaves the current workspace as it was.
            If dbRunToOpen.IsBackupCopy Then
                ' For a Model that is not a backup, fname stays Nothing and is passed to OpenModel
                ' as such.
                fname = GetDBRunRestoreLocation(dbRunToOpen)
                If fname Is Nothing Then Exit Sub
            End If

            frmMainV2.Instance.CloseDefaultSkeletonRun()

            Select Case .RunType
                Case DatabaseRun.RunTypes.Model
                    Dim aNewModel As Core.Model = FUTureApplication.OpenModel(dbRunToOpen, isReadOnlyNow, frmMainV2.Instance.ProgressReporter, OpenOverrides, fname)
                    frmMainV2.Instance.AddModelGUI(aNewModel)
                    ' Remembers the Model's parent folder so that the next Models browse starts
                    ' there.
                    dbRunToOpen.Database.RecentFolderID(FUTureDatabase.RecentFolderTypes.OpenRun) = dbRunToOpen.ParentFolderID()

                    frmMainV2.Instance.AddDBRunToMRU(dbRunToOpen)

                Case DatabaseRun.RunTypes.Scenario
                    ' Scenarios are never opened directly from here. The user only gets a pointer
                    ' to the parent Model.
                    EvvezoTaskDialog.ShowWarningMessage(frmMainV2.Instance, $"Cannot open the Scenario '{dbRunToOpen.Name}'. Please try to open the parent Model '{dbRunToOpen.ParentRunName}'", "Errors when opening Scenario", "", "")

                Case Else
                    ' Any other run type is shown in a viewer docked on the reports page, not
                    ' loaded as a Model.
                    Dim aNewViewer As New SpectreViewer(dbRunToOpen)
                    aNewViewer.ShowOnMainForm(frmMainV2.Instance.ReportsDockPage)

            End Select
        End With
    End Sub


    Public Function GetDBRunRestoreLocation(ByVal dbRunToRestore As DatabaseRun) As DBItemFileEntry
        Dim fname As DBItemFileEntry
        Dim dlgAnswer As DialogResult
        Dim ReadyForClosure As Boolean
        Using dlg As frmSaveAsExplorer = New frmSaveAsExplorer(dbRunToRestore.Database.Address, FUTureDatabase.RecentFolderTypes.SaveRun)
            With dlg
                .Text = "Specify Location to Restore File"
                With .NameTextBox
                    ' Suggests a default name. For example, a backup named "Base" is offered as
                    ' "Base_Restored".
                    .Text = dbRunToRestore.Name & "_Restored"
                End With
                .TypeComboBox.Enabled = False
            End With 'dlg

            ' Keeps showing the dialog until either a name that is free in the chosen folder is
            ' picked or the user confirms cancelling. A cancelled dialog does not end the loop by
            ' itself.
            Do While Not ReadyForClosure
                dlgAnswer = dlg.ShowDialog(frmMainV2.Instance)
                If dlgAnswer = DialogResult.OK Then
                    fname = New DBItemFileEntry With {.FileName = dlg.NewItemName, .Folder = dbRunToRestore.Database.DatabaseFolderFromId(dlg.TargetFolderID)}
                Else
                    fname = Nothing
                End If
                If fname Is Nothing Then
                    'Ask to check true intent
                    If EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance,
                                                      $"'{dbRunToRestore.Name}' is a backup copy and needs to be restored prior to use. Do you want to cancel the restore process?", False,
                                                      "Cancel restore?", "Restore Backup", "", TaskDialogIcon.Information) Then
                        ReadyForClosure = True
                    End If

                Else
                    'This is how we see if model already exists.
                    Dim dbRunWithSameName As DatabaseRun = fname.Folder.DatabaseRunFromName(fname.FileName)

                    If dbRunWithSameName Is Nothing Then
                        'Proceed with the creation of the new file
                        ReadyForClosure = True
                    ElseIf (EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance,
                                                          "A model with the same name already exists in the specified location. Do you want to specify a different name or location? Selecting 'No' will cancel the restore process.", True,
                                                          "Specify a new location?", "Restore Backup", "", TaskDialogIcon.Information)) Then
                        ReadyForClosure = False
                    Else
                        ' Choosing not to pick another name cancels the whole restore, so Nothing
                        ' is returned and OpenDBrun exits.
                        fname = Nothing
                        ReadyForClosure = True
                    End If


                End If
            Loop
        End Using


        ' Returns Nothing whenever the restore was cancelled.
        GetDBRunRestoreLocation = fname
    End Function

End Class
