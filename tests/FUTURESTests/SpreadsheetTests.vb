' Tests of Core's own Excel export helpers (ADONETUtilities, Utilities) over the SpreadsheetGear stand-in: a
' worksheet is written and saved as .xlsx, then opened again and read back with its values.
Public Class SpreadsheetTests

    <Fact>
    Public Sub WritesAWorksheetToXlsxAndReadsItBack()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_SpreadsheetTests_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Dim Dates() As Date = {#1/1/2020#, #2/1/2020#, #3/1/2020#}
        Try
            ' A missing file is created on disk at once.
            Dim Book = ADONETUtilities.GetOrCreateSpreadsheetGearWorkbookForWriting(FileName)
            Assert.True(File.Exists(FileName))
            Dim Sheet = ADONETUtilities.FindOrCreateExcelSheetSSG(Book, "FUTURE_Data", True)
            ' Headings in A1:B1, dates in A2:A4 and rates in B2:B4 (GetRangeSSG is one-based).
            Utilities.FillRangeWithArray(ADONETUtilities.GetRangeSSG(Sheet, 1, 1, 1, 2), False, New Object(,) {{"Date", "Oil"}})
            Dim DateCells = ADONETUtilities.GetRangeSSG(Sheet, 2, 1, 4, 1)
            Utilities.FillRangeWithArray_1_DimDates(DateCells, True, Dates)
            DateCells.NumberFormat = "d-mmm-yyyy"
            Utilities.FillRangeWithArray_1_DimDouble(ADONETUtilities.GetRangeSSG(Sheet, 2, 2, 4, 2), True, New Double() {100.5, 90.25, 80})
            ' Without overwriting, a second sheet of the same name gets a suffix.
            Assert.Equal("FUTURE_Data_1", ADONETUtilities.FindOrCreateExcelSheetSSG(Book, "FUTURE_Data", False).Name)
            Book.Save()
            Book.Close()

            Dim Reopened = ADONETUtilities.GetSpreadsheetGearWorkbook(FileName)
            Assert.Equal(1048575, Utilities.MaxExcelRowIndex(Reopened))
            Dim Again = Reopened.Worksheets("FUTURE_Data")
            Assert.NotNull(Again)
            Assert.Equal("Date", Again.Cells(0, 0).Value)
            Assert.Equal("Oil", Again.Cells(0, 1).Value)
            Dim ReadDates() As Date = Nothing
            Utilities.FillArrayWithRange_1DimDates(ReadDates, ADONETUtilities.GetRangeSSG(Again, 2, 1, 4, 1))
            Assert.Equal(Dates, ReadDates)
            Assert.Equal(100.5, CDbl(Again.Cells(1, 1).Value), 9)
            Assert.Equal(90.25, CDbl(Again.Range("B3").Value), 9)
            Assert.Equal(80, CDbl(Again.Cells(3, 1).Value), 9)
            Assert.NotNull(Reopened.Worksheets("FUTURE_Data_1"))
            Reopened.Close()
        Finally
            File.Delete(FileName)
        End Try
    End Sub

End Class
