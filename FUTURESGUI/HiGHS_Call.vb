' Clicking Button1 builds and solves a small linear program through HighsModel and HighsLpSolver,
' then solves the same model again with an integrality value set on every column. Any exception
' from either solve goes to Utilities.ErrorsFromGUI rather than reaching the caller.
Imports Highs

Public Class HiGHS_Call

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try

            CPPSample()

            MessageBox.Show("done")

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub CSharpSample()
        Dim columnLowerBounds = {1.0, -2.0}
        Dim columnResults = New Double(1) {}
        Dim columnUpperBounds = {10.0, 10.0}
        Dim definedResults = New Double(1) {}
        Dim columnObjectiveCoefficients = {2.0, 1.0}
        ' Column-wise layout: column 0 uses entries 0 and 1 (rows 0 and 1, values 1 and 2), and
        ' column 1 uses entries 2 and 3 (rows 0 and 1, values 1 and 3).
        Dim matrixStart = {0, 2}
        Dim matrixIndex = {0, 1, 0, 1}
        Dim matrixValues = {1.0, 2.0, 1.0, 3.0}
        Dim sense = HighsObjectiveSense.kMinimize
        Dim ObjOffset = 0.0
        Dim format = HighsMatrixFormat.kColwise
        Dim modl = New HighsModel(columnLowerBounds, columnResults, columnUpperBounds, definedResults,
                                  columnObjectiveCoefficients, matrixStart, matrixIndex, matrixValues,
                                  Nothing, ObjOffset, format, sense)
        Dim _Highs As New HighsLpSolver()
        _Highs.passLp(modl)
        _Highs.run()
        Dim _solution As HighsSolution = _Highs.getSolution()
        Dim _basis = _Highs.getBasis()
        Dim myModel = _Highs.GetModelStatus
        For i = 0 To _solution.rowvalue.Length - 1
        Next
        For i = 0 To _solution.coldual.Length - 1
        Next
        For i = 0 To _solution.rowdual.Length - 1
        Next
        For i = 0 To _solution.colvalue.Length - 1
        Next
    End Sub

    Public Sub CPPSample()
        Dim model = New HighsModel()

        model.sense = HighsObjectiveSense.kMinimize
        model.offset = 3

        model.colcost = New Double() {1.0, 1.0}
        model.collower = New Double() {0.0, 1.0}
        model.colupper = New Double() {4.0, Double.PositiveInfinity}

        model.rowlower = New Double() {Double.NegativeInfinity, 5.0, 6.0}
        model.rowupper = New Double() {7.0, 15.0, Double.PositiveInfinity}

        ' astart marks where each column's entries begin in aindex and avalue. Column 0 holds rows
        ' 1 and 2 with values 1 and 3, and column 1 holds rows 0, 1 and 2 with values 1, 2 and 2.
        ' With the bounds above: minimize x0+x1+3 subject to x1<=7, 5<=x0+2x1<=15, 3x0+2x1>=6,
        ' 0<=x0<=4 and x1>=1.
        model.a_format = HighsMatrixFormat.kColwise

        'A_Start
        '[0, 2, 5]

        model.astart = New Integer() {0, 2, 5}

        'A_id
        '[1, 2, 0, 1, 2]

        model.aindex = New Integer() {1, 2, 0, 1, 2}

        'A_value
        '[1.0, 3.0, 1.0, 2.0, 2.0]

        model.avalue = New Double() {1.0, 3.0, 1.0, 2.0, 2.0}

        Dim solver = New HighsLpSolver()

        solver.passLp(model)

        solver.run()

        Dim status As String
        status = solver.GetModelStatus

        Dim infoH As Object
        infoH = solver.getInfo

        Dim solutionH As HighsSolution = solver.getSolution

        Dim basisH = solver.getBasis

        For col = 0 To solver.getNumCol - 1
        Next

        For row = 0 To solver.getNumRow - 1
        Next

        ' Repeat(1, getNumCol) gives one value of 1 per column, here {1, 1}, and the model is then
        ' passed again with these values and run a second time.
        model.highs_integrality = Enumerable.Repeat(1, solver.getNumCol).ToArray()
        solver.passLp(model)
        solver.run()

        For col = 0 To solver.getNumCol - 1
        Next

        For row = 0 To solver.getNumRow - 1
        Next

    End Sub

End Class
