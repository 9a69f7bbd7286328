Imports FUTURESCore
Imports Syncfusion.Windows.Forms.Tools

''' <summary>
''' This developmental version uses tab controls for the options form.
''' </summary>
Public Class testing_frmOptionsV2

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Special theming
        '   Get standard theme and override
        With TabControlAdv1.ThemeStyle
            ' Inactive tabs and the panel use the form's colour so pages blend in.
            .TabPanelBackColor = BackColor
            .TabStyle.InactiveBackColor = BackColor
        End With

        ' Lots of ways the tab control may benefit from being made a FutureTabControl
        TabControlAdv1.Dock = DockStyle.Fill

        ' Move flow layout panels into tab pages
        DockFlowLayoutPanelToTabPage(StartUpFlowLayoutPanel, StartUpTabPageAdv)
        DockFlowLayoutPanelToTabPage(ChartsFlowLayoutPanel, ChartsTabPageAdv)
        DockFlowLayoutPanelToTabPage(TemporaryFlowLayoutPanel, TemporaryTabPageAdv)

    End Sub
    ''' <summary>
    ''' Reparenting takes the panel off the form, where the designer placed it; Dock Fill then
    ''' replaces its designer location and size.
    ''' </summary>
    Private Sub DockFlowLayoutPanelToTabPage(FlowLayoutPanelToDock As FlowLayoutPanel, ParentTabPage As TabPageAdv)

        ' Set parent to be the page with desired theming
        FlowLayoutPanelToDock.Parent = ParentTabPage

        ' Dock the flow panel within the tab page
        FlowLayoutPanelToDock.Dock = DockStyle.Fill


    End Sub
End Class
