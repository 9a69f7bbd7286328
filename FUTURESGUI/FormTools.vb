''' <summary>
''' Font and size helpers shared by the forms: the operating system's dialog font, and keeping a
''' window on the visible screen.
''' </summary>
Module FormTools

    ''' <summary> The font the operating system uses for dialogs and message boxes. </summary>
    Public ReadOnly Property OSFont As Font
        Get
            Return SystemFonts.MessageBoxFont
        End Get
    End Property

    ''' <summary>
    ''' Gives the form the OS font family at its own size and style. Child controls that inherit
    ''' their font follow it.
    ''' </summary>
    Public Sub ApplyOSFont(ByVal frm As Control)
        frm.Font = New Font(OSFont.FontFamily, frm.Font.Size, frm.Font.Style)
    End Sub

    ''' <summary> As ApplyOSFont, but the controls named keep the font they had. </summary>
    Public Sub ApplyOSFontFiltered(ByVal frm As Control, ByVal ParamArray excluded As Control())
        Dim kept = excluded.Select(Function(c) c.Font).ToArray
        ApplyOSFont(frm)
        For i = 0 To excluded.Length - 1
            excluded(i).Font = kept(i)
        Next
    End Sub

    ''' <summary>
    ''' Shrinks a normal window to the working area of the screen it is on and moves it inside that
    ''' area. A maximized or minimized window is left alone.
    ''' </summary>
    Public Sub ConstrainSizeToVisibleScreenArea(ByVal frm As Form)
        If frm.WindowState <> FormWindowState.Normal Then Exit Sub
        Dim area = Screen.FromRectangle(frm.Bounds).WorkingArea
        Dim w = Math.Min(frm.Width, area.Width), h = Math.Min(frm.Height, area.Height)
        frm.SetBounds(Math.Max(area.Left, Math.Min(frm.Left, area.Right - w)), Math.Max(area.Top, Math.Min(frm.Top, area.Bottom - h)), w, h)
    End Sub

End Module
