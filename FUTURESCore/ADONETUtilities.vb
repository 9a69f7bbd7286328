' Creates, opens and saves SpreadsheetGear workbooks, finds or adds named worksheets and chart
' sheets, converts numeric column positions to letter names for range addresses, and builds OLE DB
' connection strings from a file's extension. The sheet and chart finders both use
' FindExcelSheetSSG and the same rule for picking unused names.
' GetOrCreateSpreadsheetGearWorkbookForWriting relies on the file-name overload of
' GetSpreadsheetGearWorkbook, which retries while a file is still locked. GetRangeSSG turns
' 1-based row and column numbers into an A1-style range through ConvertToXLColumnName.
Imports System.IO
Imports SpreadsheetGear
Imports SpreadsheetGear.Charts

Public Module ADONETUtilities
    Public Function GetSpreadsheetGearWorkbook(Optional ByVal useCurrentCultureInfo As Boolean = True) As IWorkbook
        Dim WbkSet As IWorkbookSet
        ' The workbook set takes the current thread's culture when asked to, or the library
        ' default otherwise. CalculationOnDemand is switched on only after the blank workbook has
        ' been added.
        If useCurrentCultureInfo Then WbkSet = Factory.GetWorkbookSet(Threading.Thread.CurrentThread.CurrentCulture) _
            Else WbkSet = Factory.GetWorkbookSet()
        Dim wbk As IWorkbook = WbkSet.Workbooks.Add()
        WbkSet.CalculationOnDemand = True
        Return wbk
    End Function
    ''' <summary>
    ''' Tries for certain period of time - as SpreadsheetGear may not 
    ''' release the file lock immediately it closes a workbook.
    ''' </summary>
    ''' <param name="ExcelFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSpreadsheetGearWorkbook(ExcelFileName As String) As IWorkbook
        ' Keeps retrying the open every 100 ms while it throws. Once more than 1000 ms have passed
        ' since the first attempt, the next failure is rethrown to the caller, which allows
        ' roughly ten attempts.
        Dim TimedOut As Boolean
        Dim Workbook As IWorkbook
        Dim Timer As New Stopwatch
        Timer.Start()
        Do
            Try
                TimedOut = False
                Workbook = Factory.GetWorkbook(ExcelFileName)
            Catch ex As Exception
                If Timer.ElapsedMilliseconds > 1000 Then
                    Throw
                Else
                    TimedOut = True
                    System.Threading.Thread.Sleep(100)
                End If
            End Try
        Loop While TimedOut
        Return Workbook
    End Function
    Public Function GetOrCreateSpreadsheetGearWorkbookForWriting(ByVal xlFilename As String) As IWorkbook
        Dim WbkSet As IWorkbookSet = Factory.GetWorkbookSet()
        Dim xlWorkbook As IWorkbook = WbkSet.Workbooks.Add()
        Try
            ' File.Exists returns False for an empty name, so a blank name reaches the check below
            ' rather than the open branch.
            If Not File.Exists(xlFilename) Then
                If Len(xlFilename) = 0 Then
                    Throw New ApplicationException("File name is blank")
                Else
                    ' A missing file is created at once by saving the empty workbook, in the
                    ' format taken from the extension. The caller then writes into a workbook that
                    ' already has a file on disk.
                    xlWorkbook.SaveAs(xlFilename, SpreadsheetGearFileFormatFromFileName(xlFilename))
                End If
            Else
                ' An existing file is opened through the retrying overload, and that workbook
                ' replaces the one just added to WbkSet.
                xlWorkbook = GetSpreadsheetGearWorkbook(xlFilename)
            End If
            WbkSet.CalculationOnDemand = True
        Catch ex As Exception
            xlWorkbook = Nothing
            ' Every failure, including a blank name, reaches the caller as an ApplicationException
            ' that carries the file name and wraps the original error.
            Throw New ApplicationException("Error encountered opening/creating Excel file '" & xlFilename & "'.", ex)
        End Try
        Return xlWorkbook
    End Function
    Public Function SpreadsheetGearFileFormatFromFileName(ByVal FileName As String) As FileFormat
        Dim FI As New FileInfo(FileName)
        ' The match ignores case because of ToLower. An unlisted or missing extension falls back
        ' to Excel8, so "data.XLSX" gives OpenXMLWorkbook while "data.ods" gives Excel8.
        Select Case FI.Extension.ToLower
            Case ".xlsx" : Return FileFormat.OpenXMLWorkbook
            Case ".xlsm" : Return FileFormat.OpenXMLWorkbookMacroEnabled
            Case ".xls" : Return FileFormat.Excel8
            Case ".csv" : Return FileFormat.CSV
            Case ".txt" : Return FileFormat.UnicodeText
            Case Else : Return FileFormat.Excel8
        End Select
    End Function
    Public Function FindOrCreateExcelSheetSSG(ByVal xlWorkbook As IWorkbook, ByVal sheetName As String, Optional ByVal overwriteExisting As Boolean = True) As IWorksheet
        Dim xlWorksheet As IWorksheet
        Dim astrdx As String
        xlWorksheet = FindExcelSheetSSG(xlWorkbook, sheetName)
        ' When overwriting is off and the name is taken, suffixes _1, _2 and so on are tried until
        ' one is free. For example, if "Results" and "Results_1" both exist, the result is
        ' "Results_2". Names longer than 28 characters are cut to 28 first, which leaves room for
        ' the suffix within Excel's 31-character sheet-name limit.
        If Not overwriteExisting AndAlso xlWorksheet IsNot Nothing Then
            Dim SheetCount As Integer = 0
            Do
                SheetCount += 1
                If Len(sheetName) > 28 Then
                    astrdx = sheetName.Substring(0, 28) & "_" & SheetCount
                Else
                    astrdx = sheetName & "_" & SheetCount
                End If
                xlWorksheet = FindExcelSheetSSG(xlWorkbook, astrdx)
            Loop Until xlWorksheet Is Nothing
        Else
            astrdx = sheetName
        End If
        ' With overwriting off, the loop always ends with no sheet found, so a new sheet is added.
        ' With overwriting on and an existing sheet, that sheet is reused and its contents are
        ' cleared while the sheet itself stays.
        If xlWorksheet Is Nothing Then
            xlWorksheet = xlWorkbook.Worksheets.Add()
        Else
            xlWorksheet.Cells.ClearContents()
        End If

        xlWorksheet.Name = astrdx
        If xlWorksheet Is Nothing Then Throw New ApplicationException("Error encountered returning sheet '" & sheetName & "' for Excel file '" & xlWorkbook.FullName & "'.")
        Return xlWorksheet
    End Function

    ''' <summary>
    ''' Looks up a worksheet by name. Both finders treat a Nothing result as meaning the name is not
    ''' in use.
    ''' </summary>
    Friend Function FindExcelSheetSSG(ByVal xlWorkbook As IWorkbook, ByVal chartName As String) As IWorksheet
        Return xlWorkbook.Worksheets.Item(chartName)
    End Function
    Public Function FindOrCreateExcelChartSSG(ByVal xlWorkbook As IWorkbook, ByVal chartName As String, Optional ByVal overwriteExisting As Boolean = True) As IChart
        Dim xlSheet As IWorksheet
        Dim xlChart As Charts.IChart = Nothing
        Dim xlShape As Shapes.IShape
        Dim astrdx As String
        ' Captures this single cell from the worksheet that is active before any sheet is added.
        ' It is used below as the chart's source data.
        Dim c = xlWorkbook.ActiveWorksheet.Cells.Item("A65535")
        xlSheet = FindExcelSheetSSG(xlWorkbook, chartName)
        ' Chooses a free name with the same suffix rule as FindOrCreateExcelSheetSSG.
        If Not overwriteExisting AndAlso xlSheet IsNot Nothing Then
            Dim SheetCount As Integer = 0
            Do
                SheetCount += 1
                If Len(chartName) > 28 Then
                    astrdx = chartName.Substring(0, 28) & "_" & SheetCount
                Else
                    astrdx = chartName & "_" & SheetCount
                End If
                xlSheet = FindExcelSheetSSG(xlWorkbook, astrdx)
            Loop Until xlSheet Is Nothing
        Else
            astrdx = chartName
        End If
        ' A new sheet is set to portrait orientation, and its footer shows the workbook's full
        ' path. It gets an 800 by 550 chart at the top-left corner. The shape is given the sheet's
        ' name, so a later call can find it in the Else branch.
        If xlSheet Is Nothing Then
            xlSheet = xlWorkbook.Worksheets.Add()
            xlSheet.PageSetup.Orientation = PageOrientation.Portrait
            xlSheet.PageSetup.LeftFooter = xlWorkbook.FullName
            xlSheet.Name = astrdx
            xlShape = xlSheet.Shapes.AddChart(0, 0, 800, 550)
            xlShape.Name = astrdx
            xlChart = xlShape.Chart
            xlChart.PlotArea.Format.Fill.Solid()
            If xlChart.SeriesCollection.Count > 0 Then xlChart.SetSourceData(c, RowCol.Rows)
        Else
            ' On a reused sheet, only a shape whose name equals the sheet name is picked up and
            ' has its data rebound. If none matches, xlChart stays Nothing and the check below
            ' throws.
            For Each xlShape In xlSheet.Shapes
                If xlShape.Name = astrdx Then
                    xlChart = xlShape.Chart
                    xlChart.SetSourceData(c, RowCol.Rows)
                End If
            Next
        End If
        If xlChart Is Nothing Then Throw New ApplicationException("Error encountered returning chart '" & chartName & "' for Excel file '" & xlWorkbook.Name & "'.")
        Return xlChart
    End Function
    Public Function GetRangeSSG(ByVal xlSheet As IWorksheet, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer) As IRange
        ' Column numbers are 1-based here, so they are reduced by one for the zero-based
        ' converter. For example, R1=2, C1=1, R2=5, C2=3 gives "A2:C5".
        Dim strdxStart As String = ConvertToXLColumnName(C1 - 1)
        Dim strdxEnd As String = ConvertToXLColumnName(C2 - 1)
        Return xlSheet.Range(strdxStart & R1 & ":" & strdxEnd & R2)
    End Function
    ''' <summary>
    ''' Returns connection string that can be used to access Excel, Access or text databases from ADO.NET.
    ''' In VB.NET, add
    ''' Imports System.Data.OleDb
    ''' to top of code to allow use of classes such as OleDbConnection and OleDbCommand
    ''' </summary>
    ''' <param name="sourceFullPathAndName"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetConnectionString(ByVal sourceFullPathAndName As String, Optional ExcelDataHasHeaders As Boolean = False) As String
        Dim strConnect As String
        Dim astrdx As String
        Dim dsX As String
        Try
            ' Path.GetExtension throws ArgumentException for invalid path characters, and that is
            ' reported as error 7777. The extension is lowercased, so the Select below ignores
            ' case.
            astrdx = Path.GetExtension(sourceFullPathAndName)
            astrdx = astrdx.ToLower
        Catch ex As ArgumentException
            Err.Raise(7777, "GetConnectionString", sourceFullPathAndName & " is not a valid filename")
        End Try
        ' HDR tells the Excel provider whether the first row holds column names. IMEX=1 is set in
        ' every Excel case.
        If ExcelDataHasHeaders Then dsX = "YES" Else dsX = "NO"
        Select Case astrdx
            Case ".xls" ' Excel 97-2003 workbook
                strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & sourceFullPathAndName & ";" & _
                             "Extended Properties=""Excel 8.0;HDR=" & dsX & ";IMEX=1"";"

            Case ".xlsx" ' Excel 2007-20xx workbook
                strConnect = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                             "Data Source=" & sourceFullPathAndName & ";" & _
                             "Extended Properties=""Excel 12.0 Xml;HDR=" & dsX & ";IMEX=1"";"

            Case ".xlsb" ' Excel 2007-20xx workbook
                strConnect = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                            "Data Source=" & sourceFullPathAndName & ";" & _
                            "Extended Properties=""Excel 12.0;HDR=" & dsX & ";IMEX=1"";"

            Case ".xlsm" ' Excel 2007-20xx workbook macro
                strConnect = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                            "Data Source=" & sourceFullPathAndName & ";" & _
                            "Extended Properties=""Excel 12.0 Macro;HDR=" & dsX & ";IMEX=1"";"

            ' A .udl data link file is passed by name, and the provider settings are read from
            ' that file.
            Case ".udl" ' may be other
                strConnect = "File Name= " & sourceFullPathAndName & ";"

            Case ".ftr" ' FUTURES result store type
                strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sourceFullPathAndName & ";User Id=Admin;Password=;" 'These values are defaults

            Case Else
                ' Any other extension, or none at all, raises error 7000 instead of returning a
                ' string.
                Err.Raise(7000, "Connect Database File", "Unrecognized file extension")
        End Select
        Return strConnect
    End Function
    Public Function ConvertToXLColumnName(ByVal zeroColumnIndex As Integer) As String
        '1 - based column indexing, per Microsoft
        '1 = A, 2 = B, 3 = C, . . . 25 = Y, 26 =Z, 27 = AA, 28 = AB, etc.
        Dim s As String = ""
        ' Negative indexes give an empty string.
        If zeroColumnIndex < 0 Then Return s
        Dim i As Integer
        Dim j As Integer
        'CONVERT TO BASE 26 STRING
        i = zeroColumnIndex + 1
        ' Works in bijective base 26, where a remainder of 0 stands for Z and borrows one from the
        ' quotient. For example, index 25 gives i=26, then j=0, so s="Z" and i=0, which yields
        ' "Z". Index 26 gives i=27, then j=1 and i=1 for "A", then j=1 and i=0 for "AA".
        Do
            j = i Mod 26
            i \= 26
            If j = 0 Then
                s = "Z" & s
                i -= 1
            Else
                s = Chr(j + 64) & s
            End If
        Loop Until i = 0
        Return s
    End Function
End Module
