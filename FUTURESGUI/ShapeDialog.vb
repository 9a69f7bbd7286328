''' <summary>
''' A modal dialog for picking a shape from one of two shape toolbars, both drawn in the same fill
''' color. Clicking a shape on either toolbar records it. OK, or a double-click on either toolbar,
''' closes the dialog with OK, while Cancel clears the recorded shape. Callers read SelectedShape or
''' SelectedShapeID after the dialog closes.
''' </summary>
Public Class ShapeDialog
    Inherits FutureBaseModalForm

    Private m_SelectedShape As MindFusion.Diagramming.Shape
    Private m_color As System.Drawing.Color

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.FUTUREShapesToolBar.Shapes = FUTURES.Core.DiagramUtilities.GetFutureShapeIDs
        ' This goes through the property rather than the field so that both toolbars also receive
        ' the gray fill.
        Me.ShapeColor = System.Drawing.Color.Gray
    End Sub

    ''' <summary>
    ''' Get or set the fill color for shapes
    ''' </summary>
    Public Property ShapeColor() As System.Drawing.Color
        Get
            Return Me.m_color
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.m_color = value
            Me.AllShapesToolBar.ShapeFillColor = value
            Me.FUTUREShapesToolBar.ShapeFillColor = value
        End Set
    End Property

    Public ReadOnly Property SelectedShape() As MindFusion.Diagramming.Shape
        Get
            Return Me.m_SelectedShape
        End Get
    End Property
    Public ReadOnly Property SelectedShapeID() As String
        Get
            ' Returns an empty string instead of Nothing when no shape was clicked or the dialog
            ' was cancelled.
            If Me.SelectedShape Is Nothing Then Return String.Empty Else Return Me.SelectedShape.Id
        End Get
    End Property
    ''' <summary>
    ''' OK accepts whatever shape ShapeClicked last stored, which is Nothing if no shape was
    ''' clicked.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click, FUTUREShapesToolBar.DoubleClick, AllShapesToolBar.DoubleClick
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            ' Clearing the field here makes callers see no selection after Cancel.
            Me.m_SelectedShape = Nothing
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shape selected on the toolbar.
    ''' </summary>
    Private Sub ShapeToolBar_ShapeClicked(ByVal sender As Object, e As MindFusion.Diagramming.ShapeEventArgs) Handles FUTUREShapesToolBar.ShapeClicked, AllShapesToolBar.ShapeClicked
        Try
            Me.m_SelectedShape = e.Shape
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
