Public Class EvvezoTrackBarWithButtons

    'to fix problems with button size

    Private Const CONTROL_HEIGHT As Integer = 32
    Private Const InitialRepeatDelay As Integer = 500 ' Initial delay before repeating starts (in ms)
    Private Const RepeatInterval As Integer = 50

    Public Event ValueChanged As EventHandler
    Public Event UserValueChanged As EventHandler

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A width of 100 leaves 36 px for the track bar after the two 32 px button columns.
        Me.MinimumSize = New Size(100, CONTROL_HEIGHT)
        Me.MaximumSize = New Size(32767, CONTROL_HEIGHT)
        ' Add any initialization after the InitializeComponent() call.
        m_RepeatTimer.Interval = InitialRepeatDelay
    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.ValueChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Scroll fires only for mouse or keyboard input on the track bar, not for values set in code.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.Scroll
        RaiseEvent UserValueChanged(Me, EventArgs.Empty)
    End Sub


    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Force 2000/XP to honor the fixed height
        If Me.Height <> CONTROL_HEIGHT Then
            ' Setting Height raises OnResize again; the second pass finds the height equal and
            ' skips this.
            Me.Height = CONTROL_HEIGHT
        End If

        Dim buttonWidth As Integer = CONTROL_HEIGHT
        Me.DownButton.Width = buttonWidth
        Me.UpButton.Width = buttonWidth
        ' Button columns stay as wide as the control is high, so the buttons remain square.
        Me.TableLayoutPanel1.ColumnStyles(0).Width = buttonWidth
        Me.TableLayoutPanel1.ColumnStyles(2).Width = buttonWidth

        MyBase.OnResize(e)
    End Sub

    Public Property Value() As Integer
        Get
            Return Me.TrackBar1.Value
        End Get
        Set(ByVal Value As Integer)
            ' Values outside Minimum..Maximum throw; the change raises ValueChanged but not
            ' UserValueChanged.
            Me.TrackBar1.Value = Value
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return Me.TrackBar1.Minimum
        End Get
        Set(ByVal Minimum As Integer)
            Me.TrackBar1.Minimum = Minimum
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return Me.TrackBar1.Maximum
        End Get
        Set(ByVal Maximum As Integer)
            Me.TrackBar1.Maximum = Maximum
        End Set
    End Property

    Public Property SmallChange() As Integer
        Get
            Return Me.TrackBar1.SmallChange
        End Get
        Set(ByVal SmallChange As Integer)
            Me.TrackBar1.SmallChange = SmallChange
        End Set
    End Property

    Public Property largeChange() As Integer
        Get
            Return Me.TrackBar1.LargeChange
        End Get
        Set(ByVal LargeChange As Integer)
            Me.TrackBar1.LargeChange = LargeChange
        End Set
    End Property

    Private Sub DownButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DownButton.Click
        ' A mouse press stepped already in MouseDown (Click comes before MouseUp ends the repeat); keys and PerformClick step here.
        If m_CurrentDirection = RepeatDirection.None Then Me.DecreaseTrackBar()
        RaiseEvent UserValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub UpButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UpButton.Click
        If m_CurrentDirection = RepeatDirection.None Then Me.IncreaseTrackBar()
        RaiseEvent UserValueChanged(Me, EventArgs.Empty)
    End Sub

    '####################################################################################################################################

    Private WithEvents m_RepeatTimer As New Timer

    ' Track which button is being held down
    Private Enum RepeatDirection
        None = 0
        Decrease = -1
        Increase = 1
    End Enum
    Private m_CurrentDirection As RepeatDirection = RepeatDirection.None

    ' Track whether this is the first tick or not
    Private m_FirstRepeat As Boolean

    ' --- Mouse Down/Up Handlers ---

    Private Sub DownButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseDown
        ' Process the initial click
        Me.DecreaseTrackBar()

        ' Set up repeating
        m_CurrentDirection = RepeatDirection.Decrease
        m_FirstRepeat = True
        ' Reset here because a previous hold leaves the interval at the fast repeat rate.
        m_RepeatTimer.Interval = InitialRepeatDelay
        m_RepeatTimer.Start()
    End Sub

    Private Sub UpButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseDown
        ' Process the initial click
        Me.IncreaseTrackBar()

        ' Set up repeating
        m_CurrentDirection = RepeatDirection.Increase
        m_FirstRepeat = True
        m_RepeatTimer.Interval = InitialRepeatDelay
        m_RepeatTimer.Start()
    End Sub

    ''' <summary>
    ''' Leaving a button also stops repeating, so the value stops moving once the pointer moves off
    ''' it.
    ''' </summary>
    Private Sub StopRepeating(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpButton.MouseUp, DownButton.MouseUp, _
                                                                                           UpButton.MouseLeave, DownButton.MouseLeave
        ' Kill the timer
        m_RepeatTimer.Stop()
        m_CurrentDirection = RepeatDirection.None
    End Sub

    ' --- Timer Handler ---

    Private Sub m_RepeatTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_RepeatTimer.Tick
        ' First time we run, adjust the interval down to the repeat rate
        If m_FirstRepeat Then
            ' The first tick comes after the 500 ms delay; from then on ticks come every 50 ms.
            ' Holding for 1 s gives one step on press, one at 500 ms, then about ten more.
            m_RepeatTimer.Interval = RepeatInterval
            m_FirstRepeat = False
        End If

        ' Re-run the appropriate handler according to current direction
        Select Case m_CurrentDirection
            Case RepeatDirection.Decrease
                Me.DecreaseTrackBar()
            Case RepeatDirection.Increase
                Me.IncreaseTrackBar()
        End Select

        ' This is raised on every tick, even when the value is already clamped at a limit and did
        ' not change.
        RaiseEvent UserValueChanged(Me, EventArgs.Empty)
    End Sub

    ' --- Value adjustment methods ---

    Private Sub DecreaseTrackBar()
        ' The TrackBar Value setter throws outside Minimum..Maximum, so the step is clamped. Value
        ' 3, SmallChange 5 and Minimum 0 give 0, not -2.
        Me.TrackBar1.Value = Math.Max(Me.TrackBar1.Minimum, Me.TrackBar1.Value - Me.TrackBar1.SmallChange)
    End Sub

    Private Sub IncreaseTrackBar()
        Me.TrackBar1.Value = Math.Min(Me.TrackBar1.Maximum, Me.TrackBar1.Value + Me.TrackBar1.SmallChange)
    End Sub

End Class
