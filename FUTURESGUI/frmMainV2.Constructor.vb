' Builds the single main window of the GUI and refuses to fully start when another launch is
' already in progress. The constructor registers the form as the shared instance and checks a
' named startup mutex before creating any control. It then loads user settings, builds the
' controls, lengthens the short date pattern, creates the core and GUI application objects, and
' restores the saved window placement. Any exception during construction shows an error dialog and
' ends the process.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports Devart.Data.SQLite

Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.Threading
Imports System.Threading.Thread
Imports System.Timers
Imports Microsoft.Data.SqlClient
Imports FUTURES.Core
Imports FUTURES.Core.DiagramUtilities
Imports MindFusion.Diagramming
Imports OpenAI

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Private m_sharedOpenAIClient As Assistants.AssistantClient = Nothing

    ''' <summary>
    ''' GetFormat registers the name with Windows, so every process asking for the same name gets
    ''' the same clipboard format id.
    ''' </summary>
    Friend FUTUREDataFormat As DataFormats.Format = DataFormats.GetFormat("FUTUREObjectClipboardFormat")
    Friend QATBackColor As Color = SystemColors.Control

    Private m_IsSecondSessionFromDoubleClicking As Boolean = False

    Public ModelAndGUIMap As New Dictionary(Of Model, ModelMainGUIControl)
    Friend IsClosing As Boolean = False

    Friend ShowWarningAboutWellsMissingFromAggregateChart As Boolean = True

    Private m_SoftwareName As String = ""

    Private WithEvents FuturesCoreApp As FUTURES.Core.FUTUREApplication
    Private WithEvents FuturesAppInGUI As FUTUREApplicationInGui

    Public Sub RaiseModelChanged(ByVal e As FUTURESEventArgs)
        RaiseEvent ModelChanged(e)
    End Sub

    Public Shared ReadOnly Property Instance As frmMainV2
        Get
            Return m_Instance
        End Get
    End Property

    Public Sub New()

        Try
            ' A second construction in the same process throws here; the outer Catch then shows
            ' the error and exits.
            If m_Instance IsNot Nothing Then
                Throw New InvalidOperationException("Only one instance of frmMainV2 is allowed.")
            End If
            ' This is set before the mutex check, so even an instance that stops early is still
            ' returned by Instance.
            m_Instance = Me

            m_Initialising = True

            ' Prevent starting a second instance of FUTURES GUI
            Dim startupMutex As Mutex = New Mutex(False, "FUTURESStartupMutex")
            Try
                ' WaitOne(0) does not wait. If another process holds the mutex, the constructor
                ' returns after setting the flag, before any control is built, and m_Initialising
                ' stays True.
                If Not startupMutex.WaitOne(0, False) Then
                    m_IsSecondSessionFromDoubleClicking = True
                    Return
                Else
                    ' The mutex is held for only about half a second before disposal, so only
                    ' launches overlapping that window are treated as second sessions.
                    Sleep(500)
                    startupMutex.Dispose()
                    startupMutex = Nothing
                End If
            Catch ex As AbandonedMutexException
                'An Abandoned Mutex Exception occurs if the thread 
                ' which acquired the mutex does not release the mutex 
                ' before it terminates.
                ' We still catch or the exception will cause a unhandled 
                ' exception error
            End Try

            My.Application.UpdateSplashPageStatus("Initializing controls ...")
            InitializeComponent()

            Call ApplyOSFont(Me)

            DebugToolStripEx.Visible = False

            ' The settings must be loaded before InitializeFormAndControls and before the window
            ' bounds below are applied.
            MyFutureUserSettings = FuturesUserSettings.ReadFromFile
            InitializeFormAndControls()

            m_Initialising = False


            Dim CurrentCultureInfoThread = CurrentThread
            ' Only two-digit years are widened, so "d/M/yy" becomes "d/M/yyyy". The culture is
            ' cloned because the current one may be read-only, and the change affects only this
            ' thread.
            If CurrentCultureInfoThread.CurrentCulture.DateTimeFormat.ShortDatePattern.Contains("yyyy") = False Then
                Dim Culture As CultureInfo = CType(CurrentCultureInfoThread.CurrentCulture.Clone(), CultureInfo)
                Dim current As String = Culture.DateTimeFormat.ShortDatePattern
                Culture.DateTimeFormat.ShortDatePattern = current.Replace("yy", "yyyy")
                CurrentCultureInfoThread.CurrentCulture = Culture
            End If

            My.Application.UpdateSplashPageStatus("Initializing reporters and modules ...")
            FuturesAppInGUI = FUTUREApplicationInGui.GetNewOrExistingInstance
            FuturesCoreApp = FUTUREApplication.GetNewOrExistingInstance("", MyFutureUserSettings.CoreSettings)
            ' Password requests raised by the core are answered by the GUI handler.
            AddHandler FuturesCoreApp.RequestFilePassword, AddressOf FUTUREApplicationInGui.HandleRequestFilePassword

            ' Force diagramItem fully initialized here so the 1st call to FindDiagramItemByName() will not cache an incomplete copy
            ' in startup time.
            CreateFutureShapes()

            Call SQLiteConnection.EnableSharedCache()

            DelegatetoUpdateStatusBarText = AddressOf UpdateStatusBarText_ThreadUnsafe
            DelegatetoUpdateStatusStripProgressBar = AddressOf UpdateStatusStripProgressBar_ThreadUnsafe

            FUTUREApplication.Instance.EntitiesInClipboard = New List(Of EntityInModel)

            HelpProvider1.HelpNamespace = Application.StartupPath & "\HelpFiles\FUTUREHelp.chm"

            Call RefreshFormHeader(False)

            StartPosition = FormStartPosition.Manual

            Left = MyFutureUserSettings.MainFormLeft
            Top = MyFutureUserSettings.MainFormTop
            Width = MyFutureUserSettings.MainFormWidth
            Height = MyFutureUserSettings.MainFormHeight
            ' A saved minimized state is restored as Normal so the window is not hidden on
            ' startup.
            If Not MyFutureUserSettings.MainFormWindowState = FormWindowState.Minimized Then
                WindowState = MyFutureUserSettings.MainFormWindowState
            Else
                WindowState = FormWindowState.Normal
            End If

            ' This runs after the saved bounds are applied, so a position on a screen that is no
            ' longer visible is pulled back into view.
            Call ConstrainSizeToVisibleScreenArea(Me)

            RibbonControlAdv1.SelectedTab = FileToolStripTabItem

        Catch ex As Exception
            Call EvvezoTaskDialog.ShowErrorMessage(ex)

            ' The process ends with exit code 0 even though construction failed.
            Environment.Exit(0)
        End Try

    End Sub

End Class
