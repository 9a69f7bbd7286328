' Declares the designer half of a modal form: its two controls, the fields that hold per-run
' state, and the disposal of designer-created components. The fields start at their defaults,
' which are Nothing for arrays, objects and sets, False for the flags and 0 for the factors.
Imports FUTURES.Core
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UserSelectedOption As RadioButton
    Friend WithEvents FileHeaderCheckBox As CheckBox

    Private m_initializing As Boolean
    Private m_DatesArray() As Date
    Private m_DbRun As DatabaseRun
    Private m_ModelForWellInfo As DatabaseRun
#Region "Properties"

    ' Cancellation Implementation
    Private m_cts As CancellationTokenSource
    Private m_runningTask As Task

#End Region

    Friend NamesToBeSelectedAtFormLoad As SortedSet(Of String)
    Private m_liquidConvFactor As Double
    Private m_gasConvFactor As Double
    Private m_pressConvFactor As Double
    Private m_UdfConvFactor As Double
    Private m_powerConvFactor As Double
    Private m_GHGConvFactor As Double
    ''' <summary>
    ''' Being Const, this name is fixed when the code is compiled and cannot change at run time.
    ''' </summary>
    Private Const DEFAULT_SHEETNAME As String = "FUTURE_Resampled_Data"
    Private m_ResamplingSuccessful As Boolean
    Private m_includedFlowParameters() As String
    Private m_IsIncluded() As Boolean
    Private includeWellCounts As Boolean
    Private includeRates As Boolean
    Private includeCumulatives As Boolean
    Private includeCapacities As Boolean
    Private includeUptime As Boolean
    Private includePressures As Boolean
    Private includeCompositions As Boolean
    Private m_formValues As ResampleFormValues
    Private m_binder As FormBinder

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is released only on an explicit Dispose, not from a finalizer, and only if
        ' the designer created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed in both cases, after this form's own components.
        MyBase.Dispose(disposing)
    End Sub

End Class
