' Lets the user choose, for each of three adjustable quantities (BSW, oil rate, liquid rate),
' which other quantity stays fixed, with each radio-button pair mapped to one boolean in the
' shared core settings. Form_Load copies the three settings into the buttons, and each pair's
' CheckedChanged handler writes its setting straight back, so changes apply immediately rather
' than on close.
Imports FUTURES.Core

Friend Class AdjustableTableBehaviorForm
    Inherits FutureBaseModalForm

    Dim m_Loading As Boolean = False

    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Closing and then disposing releases the modal form, and any exception is handed to the
    ''' shared GUI error handler instead of escaping the click.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
            Me.Dispose()

        Catch ex As Exception    'catch any unhandled exceptions
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            m_Loading = True
            ' Checking one button of a pair unchecks the other and fires that pair's handler,
            ' which writes back the value just read, leaving the setting unchanged.
            If (FUTUREApplication.Instance.CoreSettings.KeepOilRateFixedWhenAdjustingBSW) Then
                AdjustingBSW_OilRateFixed_RadioButton.Checked = True
            Else
                AdjustingBSW_LiqRateFixed_RadioButton.Checked = True
            End If

            If (FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate) Then
                AdjustingOilRate_BswFixed_RadioButton.Checked = True
            Else
                AdjustingOilRate_LiqRateFixed_RadioButton.Checked = True
            End If
            If (FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingLiquidRate) Then
                AdjustingLiquidRate_BswFixed_RadioButton.Checked = True
            Else
                AdjustingLiquidRate_OilRateFixed_RadioButton.Checked = True
            End If

            m_Loading = False
        Catch ex As Exception    'catch any unhandled exceptions
            ' The flag is also cleared on failure, so it never stays set after a failed load.
            m_Loading = False
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Both buttons share this handler and the value is read only from the BSW-fixed button:
    ''' choosing liquid-rate-fixed unchecks it and stores False, and the handler runs once per
    ''' button that changed, writing the same value each time.
    ''' </summary>
    Private Sub AdjustingOilRate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AdjustingOilRate_BswFixed_RadioButton.CheckedChanged, AdjustingOilRate_LiqRateFixed_RadioButton.CheckedChanged
        Try
            FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate = AdjustingOilRate_BswFixed_RadioButton.Checked
        Catch ex As Exception    'catch any unhandled exceptions
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub AdjustingLiquidRate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AdjustingLiquidRate_BswFixed_RadioButton.CheckedChanged, AdjustingLiquidRate_OilRateFixed_RadioButton.CheckedChanged
        Try
            FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingLiquidRate = AdjustingLiquidRate_BswFixed_RadioButton.Checked
        Catch ex As Exception    'catch any unhandled exceptions
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern: the oil-rate-fixed button alone decides the stored value.
    ''' </summary>
    Private Sub AdjustingBSW_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AdjustingBSW_OilRateFixed_RadioButton.CheckedChanged, AdjustingBSW_LiqRateFixed_RadioButton.CheckedChanged
        Try
            FUTUREApplication.Instance.CoreSettings.KeepOilRateFixedWhenAdjustingBSW = AdjustingBSW_OilRateFixed_RadioButton.Checked

        Catch ex As Exception    'catch any unhandled exceptions
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
