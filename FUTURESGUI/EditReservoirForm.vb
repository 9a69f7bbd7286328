<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditReservoirForm
    Inherits FUTURES.GUI.EditRunEntityForm

    'Required by the Windows Form Designer

    Friend WithEvents CalculateSGButton As System.Windows.Forms.Button
    Friend WithEvents ProductionModelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NoneOptionButton As System.Windows.Forms.RadioButton
    Friend WithEvents DeclineOptionButton As System.Windows.Forms.RadioButton
    Friend WithEvents TableOptionButton As System.Windows.Forms.RadioButton
    Friend WithEvents TableModelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SetJoinHistToPredStartButton As System.Windows.Forms.Button
    ''' <summary>
    ''' A DateTimePicker rejects a Value outside its MinDate to MaxDate range with
    ''' ArgumentOutOfRangeException, so a date loaded from data must fall in that range before it is
    ''' assigned here.
    ''' </summary>
    Friend WithEvents JoinHistoryDateTimePicker As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' The same MinDate and MaxDate rule applies to this picker, and it is set separately from the
    ''' one above.
    ''' </summary>
    Friend WithEvents JoinTableDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DeclineModelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel

    ''' <summary>
    ''' Like any VB Boolean field, this starts as False when the form is constructed.
    ''' </summary>
    Private m_initialising As Boolean

    ''' <summary>
    ''' No list is created here, so this is Nothing until something assigns it, and reading it
    ''' before then throws NullReferenceException. Because it is a plain field and not WithEvents,
    ''' Handles clauses cannot bind to the text boxes it holds; their events have to be attached
    ''' with AddHandler or through their own WithEvents fields.
    ''' </summary>
    Public GasC_Text As List(Of TextBox)

    Public Sub New()
        ' The designer checks option buttons, whose handlers must not act before there is a reservoir.
        m_initialising = True
        InitializeComponent()
        ' Box i-1 shows component C(i); the list is made once the designer has made the boxes.
        GasC_Text = New List(Of TextBox) From {_GasC_Text_0, _GasC_Text_1, _GasC_Text_2, _GasC_Text_3, _GasC_Text_4, _GasC_Text_5, _GasC_Text_6}
        m_initialising = False
    End Sub

End Class
