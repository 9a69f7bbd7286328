' Holds a map's grid, ruler, snapping and node-spacing options as plain properties, so they can be
' read from one EntityMapGUI and applied to another. CopyMapGUISettings reads the ruler, overlap
' and spacing values from the GUI itself and the remaining values from its DisplayedMap.
' ApplyToMapGUI writes the same values back to the same places. Both methods do nothing when given
' Nothing.
Imports FUTURES.Core
Imports System.Drawing.Drawing2D
Imports MindFusion.Diagramming

''' <summary>
''' Grid, ruler and alignment settings of a map
''' </summary>
Public Class MapAlignmentSettings

    Public Property SnapToGrid As Boolean = False

    Public Property GridSizeX As Single = 25
    Public Property GridSizeY As Single = 25

    Public Property ShowRuler As Boolean = False
    Public Property ShowGrid As Boolean = False

    Public Property IsGridDisplayedAsPoints As Boolean = False
    Public Property AutoAlignNodes As Boolean = True

    Public Property RestrictOverlap As Boolean = False

    Public Property MinimumNodeSpacing As Single = 25

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Me.New runs first, so the property defaults stay in place when the argument is Nothing.
    ''' </summary>
    Public Sub New(mapGUIToCopySettingsFrom As EntityMapGUI)
        Me.New()
        CopyMapGUISettings(mapGUIToCopySettingsFrom)
    End Sub

    Public Sub CopyMapGUISettings(mapGUI As EntityMapGUI)
        If mapGUI IsNot Nothing Then
            With mapGUI
                Me.ShowRuler = .IsRulerVisible
                Me.RestrictOverlap = .IsNodeOverlapRestricted
                Me.MinimumNodeSpacing = .MinimumNodeSpacing
            End With
            With mapGUI.DisplayedMap
                Me.AutoAlignNodes = .AutoAlignNodes
                Me.SnapToGrid = .AlignToGrid
                Me.GridSizeX = .GridSizeX
                Me.GridSizeY = .GridSizeY
                Me.ShowGrid = .ShowGrid
                ' Any grid style other than Lines is recorded as points and becomes Points when
                ' applied, so a third style would not survive a copy-and-apply round trip.
                Select Case .GridStyle
                    Case GridStyle.Lines
                        Me.IsGridDisplayedAsPoints = False
                    Case Else
                        Me.IsGridDisplayedAsPoints = True
                End Select
            End With
        End If
    End Sub

    Public Sub ApplyToMapGUI(mapGUI As EntityMapGUI)
        If mapGUI IsNot Nothing Then
            mapGUI.IsRulerVisible = Me.ShowRuler
            mapGUI.IsNodeOverlapRestricted = Me.RestrictOverlap
            mapGUI.MinimumNodeSpacing = Me.MinimumNodeSpacing

            With mapGUI.DisplayedMap
                .AutoAlignNodes = Me.AutoAlignNodes

                .AlignToGrid = Me.SnapToGrid
                .GridSizeX = Me.GridSizeX
                .GridSizeY = Me.GridSizeY

                .ShowGrid = Me.ShowGrid
                If Me.IsGridDisplayedAsPoints Then
                    .GridStyle = GridStyle.Points
                Else
                    .GridStyle = GridStyle.Lines
                End If
            End With
        End If
    End Sub

End Class
