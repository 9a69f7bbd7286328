' Stand-in for Syncfusion Essential Tools (not available here): TabControlAdv and TabPageAdv as the
' WinForms TabControl and TabPage, with their appearance settings as plain properties.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms.Tools

    Public Enum RelativeImageAlignment
        Center
        Behind
        TopCenter
    End Enum
    Public Enum TabSizeMode
        Normal
        Fixed
        ShrinkToFit
    End Enum

    Public Class TabStyleInfo
        Public Property ActiveFont As Font = Control.DefaultFont
        Public Property InactiveFont As Font = Control.DefaultFont
        Public Property InactiveBackColor As Color
    End Class
    Public Class TabControlAdvThemeStyle
        Public ReadOnly Property PrimitiveButtonStyle As New Syncfusion.Windows.Forms.PrimitiveButtonStyle
        Public ReadOnly Property TabStyle As New TabStyleInfo
        Public Property TabPanelBackColor As Color
    End Class

    Public Class TabControlAdv
        Inherits TabControl
        Implements ISupportInitialize
        Public ReadOnly Property ThemeStyle As New TabControlAdvThemeStyle
        Public Property BeforeTouchSize As Size
        Public Property DisableInactivePageImage As Boolean
        Public Property RotateTextWhenVertical As Boolean
        Public Property ImageAlignmentR As RelativeImageAlignment
        Public Property IsTabTextVisible As Boolean = True
        Public Property FocusOnTabClick As Boolean = True
        Public Property ImageOffset As Integer
        Public Property ShowSeparator As Boolean
        Public Property TextAlignment As StringAlignment
        Public Property TextLineAlignment As StringAlignment
        Public Property ThemeName As String

        Public Shadows Property SizeMode As TabSizeMode
            Get
                Return If(MyBase.SizeMode = Global.System.Windows.Forms.TabSizeMode.Fixed, TabSizeMode.Fixed, TabSizeMode.Normal)
            End Get
            Set(value As TabSizeMode)
                ' ShrinkToFit is stored as Normal in this stub, so the getter then returns Normal
                ' and the tabs are not shrunk; in Syncfusion it shrinks the tabs to fit the
                ' control's width.
                MyBase.SizeMode = If(value = TabSizeMode.Fixed, Global.System.Windows.Forms.TabSizeMode.Fixed, Global.System.Windows.Forms.TabSizeMode.Normal)
            End Set
        End Property

        ' Mono leaves the page that moves into the selected place hidden (its selected index is not yet updated here).
        Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            If SelectedIndex < TabCount AndAlso SelectedTab IsNot e.Control Then SelectedTab?.Show()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class TabPageAdv
        Inherits TabPage
        Public Property Image As Image
        Public Property ImageSize As Size
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean
    End Class

End Namespace
