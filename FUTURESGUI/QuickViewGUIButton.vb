' Shows one QuickView as a toolbar split button. The button's text is the view's name. Its
' drop-down menu turns clicks into Friend events that carry the represented view, and the owning
' code does the actual work. Initialize binds a view, tags the button with it and syncs the
' button's text and toolbar position. RemoveStoredQV unbinds it. After that, the events carry
' Nothing.
Option Explicit On


Imports FUTURES.Core

#Region "Quick Views"
''' <summary>
''' Represents a QuickView, as a ToolStripButton.
''' </summary>
''' <remarks></remarks>
Friend Class QuickViewGUIButton
    Inherits ToolStripSplitButton
    Implements IEntityGUI

    'Menu items for Edit DropDown
    Private WithEvents ReplaceViewToolStripItem As New ToolStripMenuItem("Replace saved view")
    Private WithEvents RenameViewToolStripItem As New ToolStripMenuItem("Rename")
    Private WithEvents DeleteViewToolStripItem As New ToolStripMenuItem("Delete")
    Private WithEvents MoveUpToolStripItem As New ToolStripMenuItem("Move Up")
    Private WithEvents MoveDownToolStripItem As New ToolStripMenuItem("Move Down")

    'MyQuickView
    Public ReadOnly Property myQuickView As QuickView
        Get
            ' Returns Nothing until Initialize has run, and again after RemoveStoredQV.
            Return m_QuickView
        End Get
    End Property
    Private WithEvents m_QuickView As QuickView


    'Raised when the Replace saved view menu item is clicked.
    Friend Event ReplaceViewMenuItemClicked(ByVal QVtoUpdate As QuickView)
    Private Sub ReplaceViewToolStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplaceViewToolStripItem.Click
        Try
            ' Subscribers receive Nothing if no view was bound, so they must check for it before
            ' using it.
            RaiseEvent ReplaceViewMenuItemClicked(myQuickView)
        Catch ex As Exception
            ' Any exception thrown by a subscriber is caught here and reported through
            ' Utilities.ErrorsFromGUI, so it does not escape the click handler.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    'Raised when the Rename menu item is clicked.
    Friend Event RenameViewMenuItemClicked(ByVal QVtoUpdate As QuickView)
    Private Sub RenameViewToolStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameViewToolStripItem.Click
        Try
            RaiseEvent RenameViewMenuItemClicked(myQuickView)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    'Raised when the Delete menu item is clicked.
    Friend Event DeleteViewMenuItemClicked(ByVal QVtoUpdate As QuickView)
    Private Sub DeleteViewToolStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteViewToolStripItem.Click
        Try
            RaiseEvent DeleteViewMenuItemClicked(myQuickView)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    'Raised when the Move Up menu item is clicked.
    Friend Event MoveUpMenuItemClicked(ByVal QVtoUpdate As QuickView)
    Private Sub MoveUpToolStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveUpToolStripItem.Click
        Try
            RaiseEvent MoveUpMenuItemClicked(myQuickView)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    'Raised when the Move Down menu item is clicked.
    Friend Event MoveDownMenuItemClicked(ByVal QVtoUpdate As QuickView)
    Private Sub MoveDownToolStripItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveDownToolStripItem.Click
        Try
            RaiseEvent MoveDownMenuItemClicked(myQuickView)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()
        ' The button shows text only, and AutoSize makes its width follow the length of the view's
        ' name.
        DisplayStyle = ToolStripItemDisplayStyle.Text
        AutoSize = True

        'Set dropdown options
        With CType(DropDown, ToolStripDropDownMenu)
            ' Both margins are hidden because none of the menu items carries an image or a check
            ' mark.
            .ShowImageMargin = False
            .ShowCheckMargin = False
        End With

        ' The order of these calls is the menu order, and the separator divides the edit commands
        ' from the reordering commands.
        With DropDownItems
            .Add(ReplaceViewToolStripItem)
            .Add(RenameViewToolStripItem)
            .Add(DeleteViewToolStripItem)
            .Add(New ToolStripSeparator)
            .Add(MoveUpToolStripItem)
            .Add(MoveDownToolStripItem)
        End With
    End Sub

    Public Sub New(ByVal QVRepresented As QuickView)
        Me.New
        ' A Nothing view leaves the button unbound with empty text. Initialize is skipped because
        ' RefreshPropertiesFromEntity would fail reading the Name of Nothing.
        If Not QVRepresented Is Nothing Then
            Initialize(QVRepresented, Nothing)
        End If
    End Sub

#Region " IEntityGUI interface "
    Public ReadOnly Property EntityRepresented() As IEntityWithGUI Implements IEntityGUI.EntityRepresented
        Get
            Return m_QuickView
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI() As String Implements IEntityGUI.DetailsTextForGUI
        Get
            Return Nothing
        End Get
    End Property

    Public Sub Initialize(ByVal entityToRepresent As IEntityWithGUI, ByVal parentDiagram As MindFusion.Diagramming.DiagramPage) Implements IEntityGUI.Initialize
        ' DirectCast throws if the entity is not a QuickView. parentDiagram is not used.
        m_QuickView = DirectCast(entityToRepresent, QuickView)
        ' Tag holds the same view, so code that only has the tool strip item can still reach it.
        Tag = m_QuickView
        RefreshPropertiesFromEntity()
    End Sub

    Public Sub RefreshPropertiesFromEntity() Implements IEntityGUI.RefreshPropertiesFromEntity
        Text = m_QuickView.Name
        'Ensure new position is correctly reflected on the toolbar
        If Not Parent Is Nothing Then
            'Ensure QuickView has previous buttons of that type as j-1 where j is its index
            Dim i As Integer = Parent.Items.IndexOf(Me)
            ' The toolbar slot is the view's Index plus 2. For example, Index 3 gives slot 5. A
            ' button found at slot 7 is removed and then inserted at 5, so it ends at slot 5 in
            ' the shortened list.
            Dim j As Integer = m_QuickView.Index + 2 'index for new position on toolbar
            If i <> j Then
                With Owner.Items
                    .Remove(Me)
                    .Insert(j, Me)
                End With
            End If
        End If
    End Sub

    Public Function AllowDelete(ByRef returnMessage As String) As Boolean Implements IEntityGUI.AllowDelete
        ' Deletion through IEntityGUI is always refused and Delete does nothing. Deleting a view
        ' goes through DeleteViewMenuItemClicked instead.
        Return False
    End Function

    Public Sub Delete() Implements IEntityGUI.Delete
    End Sub

#End Region

#Region " File menu commands "

    ''' <summary>
    ''' Both references are cleared together. Calling RefreshPropertiesFromEntity afterwards would
    ''' fail on the missing view.
    ''' </summary>
    Friend Sub RemoveStoredQV()
        m_QuickView = Nothing
        Tag = Nothing
    End Sub

#End Region


End Class

#End Region
