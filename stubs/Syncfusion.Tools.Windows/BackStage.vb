' Stand-in for Syncfusion Essential Tools (not available here): the backstage (a panel on the host
' form, hidden unless shown, showing its selected tab), SkinManager (themes are not drawn here)
' and AppStateSerializer (named values kept in an XML file).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Syncfusion.Windows.Forms

    Public Enum BackStageItemPlacement
        Top
        Bottom
    End Enum

    Public Class SkinManager
        Public Shared Property ApplicationVisualTheme As String
        ''' <summary>
        ''' The empty body leaves the control unchanged, whereas Syncfusion's SkinManager restyles
        ''' the control and its child controls with the named theme.
        ''' </summary>
        Public Shared Sub SetVisualStyle(control As Control, visualTheme As String)
        End Sub
    End Class

    Public Class BackStageView
        Inherits Component
        Public Property BackStage As BackStage
        Public Property HostControl As Control
        Public Property HostForm As Form
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        Public ReadOnly Property IsVisible As Boolean
            Get
                Return BackStage IsNot Nothing AndAlso BackStage.Visible
            End Get
        End Property
        Public Sub HideBackStage()
            If BackStage IsNot Nothing Then BackStage.Visible = False
        End Sub
    End Class

    Public Class PrimitiveButtonStyle
        Public Property DisabledNextPageImage As Image
    End Class
    Public Class BackStageThemeStyle
        Public ReadOnly Property PrimitiveButtonStyle As New PrimitiveButtonStyle
    End Class

    ''' <summary>Tabs fill the panel, one shown at a time.</summary>
    Public Class BackStage
        Inherits Panel
        Implements ISupportInitialize
        Private m_Selected As BackStageTab

        Public Event SelectedIndexChanged As EventHandler
        Public ReadOnly Property ThemeStyle As New BackStageThemeStyle
        Public Property BeforeTouchSize As Size
        Public Property ChildItemSize As Size
        Public Property ItemSize As Size
        Public Property OfficeColorScheme As Syncfusion.Windows.Forms.Tools.ToolStripEx.ColorScheme
        Public Property ThemeName As String

        Public Property BackStagePanelWidth As Integer

        Public Property SelectedTab As BackStageTab
            Get
                Return m_Selected
            End Get
            Set(value As BackStageTab)
                If value Is m_Selected Then Return
                m_Selected = value
                For Each t In Controls.OfType(Of BackStageTab)()
                    t.Visible = t Is value
                Next
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is BackStageTab Then
                e.Control.Dock = DockStyle.Fill
                e.Control.Visible = m_Selected Is Nothing
                e.Control.BringToFront()
                If m_Selected Is Nothing Then m_Selected = DirectCast(e.Control, BackStageTab)
            ElseIf TypeOf e.Control Is BackStageSeparator Then
                e.Control.Visible = False
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class BackStageTab
        Inherits Panel
        Public Property Accelerator As String
        Public Property Image As Image
        Public Property ImageSize As Size
        Public Property Placement As BackStageItemPlacement
        Public Property Position As Point
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean
        Public Property TabEnabled As Boolean = True
    End Class

    Public Class BackStageSeparator
        Inherits Control
        Public Property Placement As BackStageItemPlacement
    End Class

End Namespace

Namespace Syncfusion.Runtime.Serialization

    Public Enum SerializeMode
        XMLFile
    End Enum

    ''' <summary>Named string values read from the XML file when made, and written to it by PersistNow.</summary>
    Public Class AppStateSerializer
        Private ReadOnly m_Path As String
        Private ReadOnly m_Values As New Dictionary(Of String, String)

        Public Sub New(mode As SerializeMode, path As Object)
            m_Path = CStr(path)
            If IO.File.Exists(m_Path) Then
                For Each e In XDocument.Load(m_Path).Root.Elements("Entry")
                    m_Values(e.Attribute("Key").Value) = e.Value
                Next
            End If
        End Sub

        Public Sub SerializeObject(key As String, value As Object)
            ' CStr keeps only a string, so a value with no string conversion throws
            ' InvalidCastException and DeserializeObject only ever returns a String; Syncfusion's
            ' AppStateSerializer serializes the object itself.
            m_Values(key) = CStr(value)
        End Sub

        Public Function DeserializeObject(key As String) As Object
            Dim v As String = Nothing
            Return If(m_Values.TryGetValue(key, v), v, Nothing)
        End Function

        Public Sub PersistNow()
            Call New XDocument(New XElement("AppState", m_Values.Select(Function(kv) New XElement("Entry", New XAttribute("Key", kv.Key), kv.Value)))).Save(m_Path)
        End Sub
    End Class

End Namespace
