Option Strict On
Option Explicit On

Imports FUTURES.Core
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports Syncfusion.Windows.Forms.Tools
Imports FUTURES.GUI.Charting

Public Module Extensions

#Region "Custom Series Extension Methods"

	''' <summary>
	''' Gets the color associated with the given Future color.
	''' </summary>
	''' <param name="s">The series on which to apply the color change.</param>
	''' <returns>The color associated with the relevant Future. If none are found, 
	''' the series color is returned.</returns>
	<System.Runtime.CompilerServices.Extension> Public Function GetFTRColor(s As Series) As System.Drawing.Color

		' Matching is on the exact runtime type, so a subclass of these series types falls to Case
		' Else and returns s.Color.
		Select Case s.GetType
			Case GetType(FastLine)
				Return CType(s, FastLine).LinePen.Color
			Case GetType(Line)
				Return CType(s, Line).LinePen.Color
			Case GetType(Points)
				'using system point style is not supported
				Return CType(s, Points).Pointer.Brush.Color
			Case Else
				Return s.Color
		End Select
	End Function

	''' <summary>
	''' Sets the color to use when displaying a series specified by the user. 
	''' Should be called instead of setting the series color. Most recently used.
	''' </summary>
	<System.Runtime.CompilerServices.Extension> Public Sub SetFTRColor(s As Series, newColor As System.Drawing.Color)
		'Added to fix the legend color issue.
		s.Color = newColor

		'If the Series .Color property could be overriden by the Pen or Pointer color, and the Series.Color
		'would be safe to remove, then go on to a system where SetFTRColor should be called everywhere
		'instead of Series.Color.
		Select Case s.GetType
			' s.Color is set first for every type. Only the types listed here also get their pen
			' or pointer colours, so Case Else changes s.Color alone.
			Case GetType(FastLine)
				CType(s, FastLine).LinePen.Color = newColor
			Case GetType(Line)
				CType(s, Line).LinePen.Color = newColor

				'Also change the pointer color, if the line has a pointer    
				Dim myPointer As SeriesPointer = CType(s, Line).Pointer
				myPointer.Color = newColor
				myPointer.Brush.Color = newColor
				myPointer.Pen.Color = newColor

			Case GetType(Points)
				Dim myPointer As SeriesPointer = CType(s, Points).Pointer
				myPointer.Brush.Color = newColor
				myPointer.Pen.Color = newColor
			Case Else
		End Select
	End Sub

	''' <summary>
	''' Gets the image for the chart series.
	''' </summary>
	''' <param name="s">The series to get the image for.</param>
	''' <param name="GetGrayImage">Optional parameter indicating if the color, or gray color, should be returned.</param>
	''' <param name="imageSize">Optional image size to use.</param>
	<System.Runtime.CompilerServices.Extension> Public Function GetImage(s As Series, Optional GetGrayImage As Boolean = False, Optional imageSize As Integer = 16) As System.Drawing.Image
		Dim series_type As Type = s.GetType()
		' The bitmap is returned undisposed, so the caller owns it and must dispose it.
		Dim b As New System.Drawing.Bitmap(imageSize, imageSize)
		Dim r As New Rectangle(0, 0, imageSize, imageSize)
		Using thegraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(b)
			If series_type Is GetType(FastLine) Then
				GDIHelper.DrawSeriesLine(s, thegraphics, r, GetGrayImage)
			ElseIf series_type Is GetType(Points) Then
				GDIHelper.DrawSeriesPointer(s, thegraphics, r, GetGrayImage)
			ElseIf series_type Is GetType(Line) Then
				GDIHelper.DrawSeriesLine(s, thegraphics, r, GetGrayImage)
				GDIHelper.DrawSeriesPointer(s, thegraphics, r, GetGrayImage)
			Else
				Dim tempColor As System.Drawing.Color = s.Color
				If GetGrayImage Then
					' A saturation of 0 turns the fill colour into the gray of the same hue and
					' brightness.
					tempColor.SetSaturation(0.0F / 100)
				End If
				GDIHelper.DrawFilledRectangle(thegraphics, tempColor, r)
			End If
		End Using
		Return b
	End Function

	''' <summary>
	''' Extension method for changing the type of a Steema series.
	''' <para>Call this instead of Series.ChangeType.</para>
	''' <para>This copies the subclasses of a series from before the conversion.</para>
	''' </summary>
	<System.Runtime.CompilerServices.Extension()>
	Public Sub ChangeSeriesType(ByRef tSeries As Series, newSeriesType As Type)
		' When the type already matches, no change is made and the caller keeps the same instance.
		If tSeries.GetType IsNot newSeriesType Then
			Series.ChangeType(tSeries, newSeriesType)
		End If
	End Sub

	<System.Runtime.CompilerServices.Extension>
	Public Function MidX(ByVal rect As RectangleF) As Single
		Return rect.Left + 0.5F * rect.Width
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function MidY(ByVal rect As RectangleF) As Single
		Return rect.Top + 0.5F * rect.Height
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function MidX(ByVal rect As Rectangle) As Integer
		' CInt rounds halves to even: a width of 5 gives 2 and a width of 7 gives 4.
		Return rect.Left + CInt(0.5 * rect.Width)
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function MidY(ByVal rect As Rectangle) As Integer
		Return rect.Top + CInt(0.5 * rect.Height)
	End Function

	''' <summary>
	''' Sets the alpha value from 0% (0) to 100% (255).
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub ApplyTransparency(ByRef c As Color, Alpha256 As Integer)
		' Color.FromArgb throws outside 0 to 255, so values are clamped first: 300 becomes 255 and
		' -5 becomes 0.
		If Alpha256 < 0 Then
			Alpha256 = 0
		End If
		If Alpha256 > 255 Then
			Alpha256 = 255
		End If

		c = System.Drawing.Color.FromArgb(Alpha256, c)
	End Sub

	''' <summary>
	''' Extension method for a color.
	''' Maps Saturation values.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub SetSaturation(ByRef c As Color, Saturation_0to1 As Single)
		c = ColorUtilities.GetColorFromHSL(c.GetHue, Saturation_0to1, c.GetBrightness, c.A)
	End Sub

	<System.Runtime.CompilerServices.Extension>
	Public Sub SetBrightness(ByRef c As Color, Brightness_0to1 As Single)
		c = ColorUtilities.GetColorFromHSL(c.GetHue, c.GetSaturation, Brightness_0to1, c.A)
	End Sub

	''' <summary>
	''' Extension method for ToolStripItems to move to the top of the ToolStripItemCollection.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub MoveToTop(itemToMove As ToolStripItem)
		Dim tsCollection As ToolStripItemCollection = itemToMove.Owner.Items
		tsCollection.Remove(itemToMove)
		tsCollection.Insert(0, itemToMove) '(0 is the top index)
	End Sub

	''' <summary>
	''' Extension method for ToolStripItems to move to the bottom of the ToolStripItemCollection.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub MoveToBottom(itemToMove As ToolStripItem)
		Dim tsCollection As ToolStripItemCollection = itemToMove.Owner.Items
		tsCollection.Remove(itemToMove)
		tsCollection.Add(itemToMove) 'This just adds it to the end.
	End Sub

#End Region 'Custom Series Extension Methods

#Region "DropDown ComboBox Combination Change Handling"

	''' <summary>
	''' Get item size of dropdown. 
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub ResizeDropDownWidthToFitItems(xComboBox As ComboBox)
		' Build up variables to represent the longest item.
		' The scrollbar width is considered.
		Dim MaxListItemWidth As Integer
		' Room for the scrollbar is added only when the list has more items than it shows at once.
		If xComboBox.Items.Count > xComboBox.MaxDropDownItems Then
			MaxListItemWidth = Windows.Forms.SystemInformation.VerticalScrollBarWidth
		Else
			MaxListItemWidth = 0 'reset
		End If

		Dim longestListItemString As String = ""
		Dim maxLength As Integer = 0
		' The longest text is chosen by character count, and only that one string is measured in
		' pixels.
		For Each listItem In xComboBox.Items
			Dim itemText As String = xComboBox.GetItemText(listItem)
			If itemText.Length > maxLength Then
				longestListItemString = itemText
				maxLength = itemText.Length
			End If
		Next listItem
		'Check the width of the item text vs. the maximum width of
		'the list. If it is more, then update.
		Dim dropdownWidth As Integer = _
			Windows.Forms.TextRenderer.MeasureText(longestListItemString, xComboBox.Font).Width + _
			MaxListItemWidth

		' The dropdown is never made narrower than the combo box itself.
		If dropdownWidth < xComboBox.Width Then dropdownWidth = xComboBox.Width
		xComboBox.DropDownWidth = dropdownWidth 'set the width
	End Sub

	''' <summary>
	''' Adds item(s) and preserves the selectedItem.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Sub AddItems(comboBoxToUpdate As ComboBox, AdditionalItems As IEnumerable(Of Object),
						ClearExistingItems As Boolean, KeepSelectionIfPossible As Boolean,
						Optional UpdateDropdownWidth As Boolean = False)

		'Try/catch removed for speed.
		With comboBoxToUpdate
			.BeginUpdate()
			Dim selectedItem As Object
			' The selection is captured before Clear, which would otherwise reset SelectedItem.
			If KeepSelectionIfPossible Then selectedItem = .SelectedItem
			If ClearExistingItems Then
				.Items.Clear()
			End If

			.Items.AddRange(AdditionalItems.ToArray)
			' The selection is restored only if an equal item is in the new list. Otherwise
			' nothing is selected after a clear.
			If KeepSelectionIfPossible AndAlso selectedItem IsNot Nothing AndAlso .Items.Contains(selectedItem) Then
				.SelectedItem = selectedItem 'Set .SelectedItem as it was originally.
			End If
			.EndUpdate()
		End With
		' Resizing runs after EndUpdate so it measures the final item list.
		If UpdateDropdownWidth Then
			ResizeDropDownWidthToFitItems(comboBoxToUpdate)
		End If
	End Sub


#End Region 'DropDown ComboBox Combination Change Handling

	''' <summary>
	''' Gets the image with the given key from the image list.
	''' </summary>
	''' <returns>The image, or Nothing if the key is not found.</returns>
	<System.Runtime.CompilerServices.Extension>
	Friend Function GetImage(sourceImageList As ImageListAdv, keyString As String) As System.Drawing.Image
		Dim result As System.Drawing.Image
		Dim imageIndex As Integer = sourceImageList.Images.IndexOfKey(keyString)
		' IndexOfKey gives -1 for a missing key.
		If imageIndex > -1 Then
			result = sourceImageList.Images(imageIndex)
		Else
			result = Nothing
		End If
		Return result
	End Function

	''' <summary>
	''' Replaces the image with the given key in the image list.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Friend Sub ReplaceImage(sourceImageList As ImageListAdv, keyString As String, newImage As System.Drawing.Image)
		' Remove then Add appends the image, so its index moves to the end of the list.
		sourceImageList.Images.RemoveByKey(keyString)
		sourceImageList.Images.Add(keyString, newImage)
	End Sub

	''' <summary>
	''' Replaces the image with the given key in the image list.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Friend Sub ReplaceImage(sourceImageList As ImageList, keyString As String, newImage As System.Drawing.Image)
		' RemoveByKey ignores a missing key, so this also works as a plain add.
		sourceImageList.Images.RemoveByKey(keyString)
		sourceImageList.Images.Add(keyString, newImage)
	End Sub

	''' <summary>
	''' Extension method to get the total height of a table layour panel.
	''' Need something like this since I don't think the Microsoft version properly manages pixels and percent for row sizes.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Function GetTotalHeight(xTableLayoutPanel As TableLayoutPanel) As Single
		Dim Tot As Single = 0
		' Heights are summed whatever the SizeType. For example, a 30 pixel row plus a 50 percent
		' row gives 80.
		For Each Prc As RowStyle In xTableLayoutPanel.RowStyles
			Tot += Prc.Height
		Next
		Return Tot
	End Function
	''' <summary>
	''' Get all the controls of type type. Uses recursion.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Function GetControls(control As Control, type As Type) As IEnumerable(Of Control)
		Dim controls = control.Controls.Cast(Of Control)()
		' Children are searched at every depth. Only exact type matches are kept, not subclasses.
		Return controls.SelectMany(Function(ctrl) GetControls(ctrl, type)).Concat(controls) _
			.Where(Function(c) c.GetType Is type)
	End Function

	<Runtime.CompilerServices.Extension>
	Public Function GetDetailsFromLegend(xChartSeries As Series, Optional includeCaseName As Boolean = True) As String
		' This gives Nothing when Chart or its Parent is Nothing. A parent of any other type makes
		' CType throw.
		Dim xMySeries As LegendSeries = CType(xChartSeries.Chart?.Parent, EvvezoTeeChart)?.GetLegendSeriesFromTeeChartSeries(xChartSeries)

		If xMySeries IsNot Nothing Then
			Dim sb As New System.Text.StringBuilder
			If Not String.IsNullOrWhiteSpace(xMySeries.EntityName) Then
				sb.Append(xMySeries.EntityName)
				sb.Append(" ")
			End If
			sb.Append(xMySeries.PropertyName)
			If includeCaseName AndAlso
			   Not String.IsNullOrWhiteSpace(xMySeries.CaseName) Then
				sb.Append(" in ")
				sb.Append(xMySeries.CaseName)
			End If
			' Output is two lines, for example "Entity Property in Case", then "Model". It is
			' empty when the series has no legend entry.
			sb.AppendLine()
			sb.Append(xMySeries.ModelName)
			Return sb.ToString
		Else
			Return String.Empty
		End If
	End Function

	''' <summary>
	''' Extension method for applying a certain level of transparency on a color. 
	''' <para>(This only works for Evvezo series with "FTR colors".)</para>
	''' </summary>
	''' <param name="s">The series on which to apply transparency.</param>
	''' <param name="Alpha256">From 0 (completely transparent) to 255 (completely opaque)</param>
	<System.Runtime.CompilerServices.Extension>
	Public Sub ApplyTransparency(s As Series, Alpha256 As Integer)
		'Please make sure to set the color in both the series color as well as the pen color.
		Dim c As System.Drawing.Color = GetFTRColor(s)
		' The alpha starts from the pen or pointer colour and is written back to both series and
		' pen.
		ApplyTransparency(c, Alpha256)
		SetFTRColor(s, c)
	End Sub

	''' <summary>
	''' Shows the form as a modal dialog once the caller has gone back to the message loop, and
	''' completes with the dialog's result when it closes.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Function ShowDialogAsync(dialog As Form, owner As IWin32Window) As Task(Of DialogResult)
		Dim result As New TaskCompletionSource(Of DialogResult)
		Threading.SynchronizationContext.Current.Post(Sub(state)
												  Try
													  result.SetResult(dialog.ShowDialog(owner))
												  Catch ex As Exception
													  result.SetException(ex)
												  End Try
											  End Sub, Nothing)
		Return result.Task
	End Function

End Module
