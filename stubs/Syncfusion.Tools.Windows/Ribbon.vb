' Stand-in for Syncfusion Essential Tools (not available here): the ribbon. RibbonControlAdv is a panel
' docked at the top: a header strip of ToolStripTabItem buttons and, below it, the panel of the
' selected tab holding its ToolStripEx groups. All items are plain ToolStripItems, so their Click
' handlers fire. Also RibbonForm (a Form with ribbon shortcuts), the status strip and ImageListAdv.
' Appearance settings are plain properties that nothing reads.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms.Tools

    Public Enum RibbonStyle
        Office2007
        Office2010
        Office2013
        Office2016
    End Enum
    Public Enum RibbonHeaderImage
        None
    End Enum
    Public Enum CaptionStyle
        Bottom
        Top
        Metro
    End Enum
    Public Enum LauncherStyle
        Office12
        Metro
    End Enum

    ''' <summary>A Form whose SetShortcut keys click their ribbon item (not while a text box has the focus).</summary>
    Public Class RibbonForm
        Inherits Form
        Private ReadOnly m_Shortcuts As New Dictionary(Of Keys, ToolStripItem)
        Public Property EnableAeroTheme As Boolean
        Public Property ShowApplicationIcon As Boolean = True

        Public Sub SetShortcut(item As ToolStripItem, keys As Keys)
            m_Shortcuts(keys) = item
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Dim item As ToolStripItem = Nothing
            If m_Shortcuts.TryGetValue(keyData, item) AndAlso item.Enabled Then
                Dim focused As Control = ActiveControl
                While TypeOf focused Is ContainerControl AndAlso DirectCast(focused, ContainerControl).ActiveControl IsNot Nothing
                    focused = DirectCast(focused, ContainerControl).ActiveControl
                End While
                If Not TypeOf focused Is TextBoxBase Then
                    If TypeOf item Is ToolStripSplitButton Then DirectCast(item, ToolStripSplitButton).PerformButtonClick() Else item.PerformClick()
                    Return True
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

    Public Class RibbonControlAdv
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly m_Strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private m_Selected As ToolStripTabItem

        Public Class SerializationOptions
            Public Property SerializeTabItems As Boolean = True
            Public Property SerializeQATItems As Boolean = True
        End Class
        Public Class DeserializationOptions
            Public Property DeserializeTabItems As Boolean = True
            Public Property DeserializeQATItems As Boolean = True
        End Class

        Public Shadows Event DpiChangedAfterParent As EventHandler
        Public ReadOnly Property Header As RibbonHeader
        ''' <summary>
        ''' Nothing in this stub ever shows this menu, since it draws no application menu button; in
        ''' Syncfusion the menu drops down from that button.
        ''' </summary>
        Public ReadOnly Property OfficeMenu As New ContextMenuStrip
        Public ReadOnly Property SystemText As New SystemText
        Public ReadOnly Property ThemeStyle As New RibbonThemeStyle
        ''' <summary>Names of the items on the quick access toolbar (none unless loaded from a saved state).</summary>
        Public ReadOnly Property QATItemNames As New List(Of String)
        Public Property TitleFont As Font = DefaultFont
        Public Property AutoLayoutToolStrip As Boolean
        Public Property BackStageView As BackStageView
        Public Property EnableRibbonCustomization As Boolean
        Public Property EnableSimplifiedLayoutMode As Boolean
        Public Property MenuButtonEnabled As Boolean = True
        Public Property MenuButtonWidth As Integer
        Public Property MenuButtonFont As Font
        Public Property MenuButtonText As String
        Public Property MenuColor As Color
        Public Property OfficeColorScheme As ToolStripEx.ColorScheme
        Public Property QuickPanelImageLayout As PictureBoxSizeMode
        Public Property RibbonHeaderImage As RibbonHeaderImage
        Public Property RibbonStyle As RibbonStyle
        Public Property ShowRibbonDisplayOptionButton As Boolean
        Public Property ThemeName As String
        Public Property TitleColor As Color

        Public Sub New()
            Header = New RibbonHeader(Me)
            Dock = DockStyle.Top
            Controls.Add(m_Strip)
        End Sub

        Public Property SelectedTab As ToolStripTabItem
            Get
                Return m_Selected
            End Get
            Set(value As ToolStripTabItem)
                m_Selected = value
                For Each t In Header.MainItems
                    t.Checked = t Is value
                    t.Panel.Visible = t Is value
                Next
            End Set
        End Property

        Friend Sub AddTab(item As ToolStripTabItem)
            m_Strip.Items.Add(item)
            item.Panel.Dock = DockStyle.Fill
            item.Panel.Visible = item Is m_Selected
            Controls.Add(item.Panel)
            item.Panel.BringToFront()
            AddHandler item.Click, Sub() SelectedTab = item
            If m_Selected Is Nothing Then SelectedTab = item
        End Sub

        Public Sub SaveState(serializer As Syncfusion.Runtime.Serialization.AppStateSerializer, options As SerializationOptions)
            If options.SerializeTabItems Then serializer.SerializeObject(Name & ".TabItems", String.Join(";", Header.MainItems.Select(Function(t) t.Name)))
            If options.SerializeQATItems Then serializer.SerializeObject(Name & ".QATItems", String.Join(";", QATItemNames))
        End Sub

        ''' <summary>
        ''' Only the quick access names are read back here: the tab list that SaveState writes is
        ''' never read and DeserializeTabItems is ignored, whereas Syncfusion's LoadState also
        ''' restores the saved tabs.
        ''' </summary>
        Public Sub LoadState(serializer As Syncfusion.Runtime.Serialization.AppStateSerializer, options As DeserializationOptions)
            If options.DeserializeQATItems Then
                Dim saved = TryCast(serializer.DeserializeObject(Name & ".QATItems"), String)
                If saved IsNot Nothing Then
                    QATItemNames.Clear()
                    QATItemNames.AddRange(saved.Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
                End If
            End If
        End Sub

        Protected Overrides Sub OnDpiChangedAfterParent(e As EventArgs)
            RaiseEvent DpiChangedAfterParent(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RibbonHeader
        Private ReadOnly m_Owner As RibbonControlAdv
        Public ReadOnly Property MainItems As New List(Of ToolStripTabItem)
        Friend Sub New(owner As RibbonControlAdv)
            m_Owner = owner
        End Sub
        Public Sub AddMainItem(item As ToolStripTabItem)
            MainItems.Add(item)
            m_Owner.AddTab(item)
        End Sub
    End Class

    Public Class SystemText
        Public Property QuickAccessDialogDropDownName As String
        Public Property RenameDisplayLabelText As String
    End Class

    Public Class RibbonThemeStyle
        Public Property ContextMenuItemFont As Font = Control.DefaultFont
        Public Property TitleBarFont As Font = Control.DefaultFont
        Public Property TabFont As Font = Control.DefaultFont
        Public Property ContextMenuHeaderFont As Font = Control.DefaultFont
        Public ReadOnly Property BackStageStyle As New BackStageStyle
        Public ReadOnly Property MoreCommandsStyle As New MoreCommandsStyle
    End Class
    Public Class BackStageStyle
        Public Property ItemFont As Font = Control.DefaultFont
        Public Property TitleBarFont As Font = Control.DefaultFont
    End Class
    Public Class MoreCommandsStyle
        Public Property ItemFont As Font = Control.DefaultFont
        Public Property PropertyGridViewBorderColor As Color
    End Class

    ''' <summary>A ribbon tab: its header button selects it; Panel holds its ToolStripEx groups.</summary>
    Public Class ToolStripTabItem
        Inherits ToolStripButton
        Public ReadOnly Property Panel As New ToolStripTabItemPanel
        Public Property Position As Integer
    End Class

    Public Class ToolStripTabItemPanel
        Inherits FlowLayoutPanel
        Public Property ScrollPosition As Integer
        Public Sub New()
            WrapContents = False
            AutoScroll = True
        End Sub
    End Class

    Public Class ToolStripExThemeStyle
        Public Property ItemFont As Font = Control.DefaultFont
    End Class

    ''' <summary>A ribbon group. ShowLauncher adds a small launcher button whose click raises LauncherClick.</summary>
    Public Class ToolStripEx
        Inherits ToolStrip
        Private m_Launcher As ToolStripButton

        Public Enum ColorScheme
            Blue
            Silver
            Black
            Managed
        End Enum

        Public Event LauncherClick As EventHandler
        Public Property Image As Image
        Public Property Office12Mode As Boolean
        Public Property CaptionStyle As CaptionStyle
        Public Property LauncherStyle As LauncherStyle
        Public ReadOnly Property ThemeStyle As New ToolStripExThemeStyle

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Tall enough for its tallest item (a ToolStripPanelItem stacks several).</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim s = MyBase.GetPreferredSize(proposedSize)
            For Each it As ToolStripItem In Items
                If it.Available Then s.Height = Math.Max(s.Height, it.GetPreferredSize(Size.Empty).Height + it.Margin.Vertical + Padding.Vertical)
            Next
            Return s
        End Function

        Public Property ShowLauncher As Boolean
            Get
                Return m_Launcher IsNot Nothing
            End Get
            Set(value As Boolean)
                If value AndAlso m_Launcher Is Nothing Then
                    m_Launcher = New ToolStripButton("↘") With {.Alignment = ToolStripItemAlignment.Right, .DisplayStyle = ToolStripItemDisplayStyle.Text}
                    AddHandler m_Launcher.Click, Sub(s, e) RaiseEvent LauncherClick(Me, e)
                    Items.Add(m_Launcher)
                ElseIf Not value AndAlso m_Launcher IsNot Nothing Then
                    Items.Remove(m_Launcher)
                    m_Launcher = Nothing
                End If
            End Set
        End Property
    End Class

    ''' <summary>A column of small items inside a ribbon group: a hosted ToolStrip stacking its Items.</summary>
    Public Class ToolStripPanelItem
        Inherits ToolStripControlHost
        Public Property Transparent As Boolean
        Public Property UseStandardLayout As Boolean

        Public Sub New()
            MyBase.New(New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.None, .LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow, .BackColor = Color.Transparent})
            AutoSize = False
            AddHandler DirectCast(Control, ToolStrip).ItemAdded, Sub() Size = GetPreferredSize(Size.Empty)
        End Sub

        ' Mono's host disposes its strip from the finalizer too, which fails once the display is closed at exit.
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then MyBase.Dispose(disposing)
        End Sub

        Public ReadOnly Property Items As ToolStripItemCollection
            Get
                Return DirectCast(Control, ToolStrip).Items
            End Get
        End Property

        ''' <summary>Tall enough for the stacked items, as wide as the widest.</summary>
        Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size
            Dim w = 0, h = 0
            For Each it As ToolStripItem In Items
                If Not it.Available Then Continue For
                Dim s = it.GetPreferredSize(Size.Empty)
                w = Math.Max(w, s.Width + it.Margin.Horizontal)
                h += s.Height + it.Margin.Vertical
            Next
            Return New Size(w + 4, h + 4)
        End Function

        Public Property LayoutStyle As ToolStripLayoutStyle
            Get
                Return DirectCast(Control, ToolStrip).LayoutStyle
            End Get
            Set(value As ToolStripLayoutStyle)
                DirectCast(Control, ToolStrip).LayoutStyle = value
            End Set
        End Property
    End Class

    ''' <summary>A check box on a ribbon: a button that toggles Checked on click and shows a check box glyph.</summary>
    Public Class ToolStripCheckBox
        Inherits ToolStripButton
        Public Sub New()
            CheckOnClick = True
            DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            UpdateGlyph()
        End Sub
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            UpdateGlyph()
            MyBase.OnCheckedChanged(e)
        End Sub
        Private Sub UpdateGlyph()
            Dim bmp As New Bitmap(13, 13)
            Using g = Graphics.FromImage(bmp)
                ControlPaint.DrawCheckBox(g, 0, 0, 13, 13, If(Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            End Using
            Image = bmp
        End Sub
    End Class

    Public Class StatusStripEx
        Inherits StatusStrip
        Public Property BeforeTouchSize As Size
        Public Property MetroColor As Color
        Public Property ShowSeparator As Boolean
        Public Property ThemeName As String
    End Class
    Public Class StatusStripProgressBar
        Inherits ToolStripProgressBar
    End Class
    Public Class StatusStripLabel
        Inherits ToolStripStatusLabel
    End Class

    ''' <summary>Keyed images kept at their own size (WinForms' ImageList is sealed and resizes them).</summary>
    Public Class ImageListAdv
        Inherits Component
        Public ReadOnly Property Images As New ImageCollection
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public Class ImageCollection
            Private ReadOnly m_Keys As New List(Of String)
            Private ReadOnly m_Images As New List(Of Image)
            Public ReadOnly Property Count As Integer
                Get
                    Return m_Images.Count
                End Get
            End Property
            Default Public ReadOnly Property Item(index As Integer) As Image
                Get
                    Return m_Images(index)
                End Get
            End Property
            Default Public ReadOnly Property Item(key As String) As Image
                Get
                    Dim i = IndexOfKey(key)
                    Return If(i < 0, Nothing, m_Images(i))
                End Get
            End Property
            Public Sub Add(key As String, image As Image)
                m_Keys.Add(key)
                m_Images.Add(image)
            End Sub
            Public Function IndexOfKey(key As String) As Integer
                Return m_Keys.FindIndex(Function(k) String.Equals(k, key, StringComparison.OrdinalIgnoreCase))
            End Function
            Public Sub RemoveByKey(key As String)
                Dim i = IndexOfKey(key)
                If i >= 0 Then
                    m_Keys.RemoveAt(i)
                    m_Images.RemoveAt(i)
                End If
            End Sub
        End Class
    End Class

End Namespace
