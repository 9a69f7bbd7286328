' Converts HSL values to System.Drawing colors and validates or parses HTML color strings.
' IsValidHTMLColor accepts hex codes and the names in ColorNamesList, which is built lazily from
' ColorsList, the cached known colors without system colors. TryGetColor checks a string this way
' before ColorTranslator.FromHtml and returns the default on rejection or exception.
Imports System.Drawing
Imports System.Text.RegularExpressions

Public Module ColorUtilities

    ''' <summary>
    ''' generates a color based on Hue, Saturation, and Brightness values
    ''' </summary>
    ''' <param name="Hue_0to360">range is 0 to 360; e.g. selection of a color, at HSL=(120,1,0.5), is pure green</param>
    ''' <param name="Saturation_0to1">range is 0 (gray) to 1 (pure color)</param>
    ''' <param name="Lightness_0to1">range is 0 (black) to 1 (white)</param>
    ''' <param name="Alpha_0to255">range is 0 (fully transparrent) to 255 (fully opaque)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetColorFromHSL(ByVal Hue_0to360 As Single, ByVal Saturation_0to1 As Single, ByVal Lightness_0to1 As Single, Optional ByVal Alpha_0to255 As Integer = 255) As Color
        ' Chroma comes from saturation and lightness, Hprime picks the 60-degree sector, X is the
        ' second component and m lifts all three; for (120, 1, 0.5): Chroma 1, Hprime 2, X 0, m 0,
        ' giving RGB (0,255,0).
        Dim Chroma As Single = Saturation_0to1 * (1 - Math.Abs(2 * Lightness_0to1 - 1))
        Dim Hprime As Single = Hue_0to360 / 60
        Dim X As Single = Chroma * (1 - Math.Abs(Hprime Mod 2 - 1))
        Dim m As Single = Lightness_0to1 - Chroma / 2
        Dim r1, g1, b1 As Single
        ' A hue below 0 or at or above 360 returns Color.Empty instead of wrapping; saturation and
        ' lightness are not clamped, and Color.FromArgb throws for components outside 0..255.
        If Hprime < 0 Then Return Color.Empty
        If Hprime < 1 Then
            r1 = Chroma : g1 = X : b1 = 0
        ElseIf Hprime < 2 Then
            r1 = X : g1 = Chroma : b1 = 0
        ElseIf Hprime < 3 Then
            r1 = 0 : g1 = Chroma : b1 = X
        ElseIf Hprime < 4 Then
            r1 = 0 : g1 = X : b1 = Chroma
        ElseIf Hprime < 5 Then
            r1 = X : g1 = 0 : b1 = Chroma
        ElseIf Hprime < 6 Then
            r1 = Chroma : g1 = 0 : b1 = X
        Else
            Return Color.Empty
        End If
        Dim r8, g8, b8 As Integer
        r8 = CInt((r1 + m) * 255)
        g8 = CInt((g1 + m) * 255)
        b8 = CInt((b1 + m) * 255)
        If Alpha_0to255 < 0 Then Alpha_0to255 = 0
        If Alpha_0to255 > 255 Then Alpha_0to255 = 255
        Return Color.FromArgb(Alpha_0to255, r8, g8, b8)
    End Function


    Public ReadOnly Property ColorNamesList() As HashSet(Of String)
        Get
            ' ToHtml yields the name of each named known color; the set compares case-sensitively,
            ' so IsValidHTMLColor passes its own comparer.
            If _ColorNamesList Is Nothing Then _ColorNamesList = ColorsList.Select(Function(c) ColorTranslator.ToHtml(c)).ToHashSet()

            Return _ColorNamesList
        End Get
    End Property
    Private _ColorNamesList As HashSet(Of String)

    Public ReadOnly Property ColorsList As List(Of Color)
        Get
            ' Sorted by hue, saturation and brightness, then system colors are removed; built once
            ' and reused.
            If _ColorsList Is Nothing Then _ColorsList = [Enum].GetValues(GetType(KnownColor)).Cast(Of KnownColor)().Select(Function(kc) Color.FromKnownColor(kc)).OrderBy(Function(c) c.GetHue).ThenBy(Function(c) c.GetSaturation).ThenBy(Function(c) c.GetBrightness).Where(Function(c) Not c.IsSystemColor).ToList

            Return _ColorsList
        End Get
    End Property
    Private _ColorsList As List(Of Color)

    Public Function TryGetColor(ByVal HTMLColor As String) As Color
        Return TryGetColor(HTMLColor, Color.Empty)
    End Function

    Friend Function TryGetColor(ByVal HTMLColor As String, ByVal defaultValue As Color) As Color
        Try
            If IsValidHTMLColor(HTMLColor, True) Then
                Return ColorTranslator.FromHtml(HTMLColor)
            Else
                Return defaultValue
            End If
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    Public Function IsValidHTMLColor(ByVal colorString As String, Optional ByVal isBlankValid As Boolean = True) As Boolean
        If String.IsNullOrWhiteSpace(colorString) Then Return isBlankValid

        ' A string starting with # passes when the regex finds a # followed by six hex digits;
        ' names match case-insensitively.
        If colorString(0) = "#" AndAlso Regex.Match(colorString, "#[0-9a-fA-F]{6}", RegexOptions.IgnoreCase Or RegexOptions.Compiled).Success Then
            Return True
        ElseIf ColorNamesList.Contains(colorString, StringComparer.OrdinalIgnoreCase) Then
            Return True
        ElseIf colorString.Equals("LightGray", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return False
    End Function

    Public Function ColorRank(ByVal colorName As String) As Single
        ' Color.FromName gives an all-zero color for an unknown name, so such names rank at hue 0
        ' alongside red.
        Return Color.FromName(colorName).GetHue
    End Function

End Module
