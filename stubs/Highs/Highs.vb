' Stand-in for the HiGHS solver's .NET classes (not available here): the model, solver and solution classes that
' Core and the GUI call. The LP is solved for real by Debian's Clp (coinor-libclp1) through its C interface.
' HighsInfo and HighsBasis_WrapC are the GUI's own (FUTURESGUI/Highs), so getInfo and getBasis return Object.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Highs

    Public Enum HighsObjectiveSense
        kMinimize = 1
        kMaximize = -1
    End Enum

    Public Enum HighsMatrixFormat
        kColwise = 1
        kRowwise = 2
    End Enum

    Public Enum HighsModelStatus
        kNotset
        kSolveError
        kOptimal
        kInfeasible
        kUnbounded
        kIterationLimit
    End Enum

    ''' <summary>
    ''' An LP: column costs and bounds, row bounds, and the matrix as starts, indices and values, column-wise or
    ''' row-wise (a_format). Bounds at or beyond ±1e20 count as infinite, as in HiGHS.
    ''' </summary>
    Public Class HighsModel
        Public sense As HighsObjectiveSense = HighsObjectiveSense.kMinimize
        Public offset As Double
        Public colcost, collower, colupper, rowlower, rowupper, avalue As Double()
        Public astart, aindex, highs_integrality As Integer()
        Public a_format As HighsMatrixFormat = HighsMatrixFormat.kColwise

        Public Sub New()
        End Sub

        Public Sub New(colcost As Double(), collower As Double(), colupper As Double(), rowlower As Double(), rowupper As Double(),
                       astart As Integer(), aindex As Integer(), avalue As Double(), highs_integrality As Integer(), offset As Double,
                       a_format As HighsMatrixFormat, sense As HighsObjectiveSense)
            Me.colcost = colcost : Me.collower = collower : Me.colupper = colupper : Me.rowlower = rowlower : Me.rowupper = rowupper
            Me.astart = astart : Me.aindex = aindex : Me.avalue = avalue : Me.highs_integrality = highs_integrality
            Me.offset = offset : Me.a_format = a_format : Me.sense = sense
        End Sub
    End Class

    Public Class HighsSolution
        Public colvalue, coldual, rowvalue, rowdual As Double()
    End Class

    ''' <summary>
    ''' Options read: "solver" ("ipm" runs Clp's barrier with crossover, anything else its primal simplex, which
    ''' unlike its default dual start also solves LPs with bounds above 1e10) and
    ''' "small_matrix_value" (matrix entries no larger in magnitude are dropped; 1e-9 by default).
    ''' </summary>
    Public Class HighsLpSolver
        ''' <summary>The native handle (here Clp's model).</summary>
        Public highs_ As IntPtr = Clp_newModel()
        Private ReadOnly m_Options As New Dictionary(Of String, String)
        Private m_Status As HighsModelStatus = HighsModelStatus.kNotset

        Public Sub New()
            Clp_setLogLevel(highs_, 0)
        End Sub

        Protected Overrides Sub Finalize()
            Clp_deleteModel(highs_)
        End Sub

        Public Sub setOptionValue(optionName As String, value As String)
            m_Options(optionName) = value
        End Sub

        Public Sub passLp(model As HighsModel)
            If model.highs_integrality IsNot Nothing AndAlso model.highs_integrality.Any(Function(i) i <> 0) Then
                Throw New NotSupportedException("Integer variables need a MIP solver; HiGHS is not available here and its stand-in solves LPs only (with Clp).")
            End If
            Dim small As Double = 0.000000001, s As String = Nothing
            If m_Options.TryGetValue("small_matrix_value", s) Then small = Double.Parse(s, CultureInfo.InvariantCulture)
            Dim nc = model.colcost.Length, nr = model.rowlower.Length, nz = If(model.avalue Is Nothing, 0, model.avalue.Length)
            Dim rowwise = model.a_format = HighsMatrixFormat.kRowwise
            Dim nMajor = If(rowwise, nr, nc)
            ' Clp takes the matrix column-wise: gather (column, row, value) and order by column.
            Dim e As New List(Of (c As Integer, r As Integer, v As Double))
            For p = 0 To nMajor - 1
                For k = model.astart(p) To If(p + 1 < nMajor, model.astart(p + 1), nz) - 1
                    If Math.Abs(model.avalue(k)) > small Then e.Add(If(rowwise, (model.aindex(k), p, model.avalue(k)), (p, model.aindex(k), model.avalue(k))))
                Next
            Next
            Dim sorted = e.OrderBy(Function(x) x.c).ToArray()
            Dim start(nc) As Integer
            For Each x In sorted
                start(x.c + 1) += 1
            Next
            For j = 1 To nc
                start(j) += start(j - 1)
            Next
            Clp_loadProblem(highs_, nc, nr, start, sorted.Select(Function(x) x.r).ToArray(), sorted.Select(Function(x) x.v).ToArray(),
                            Bounds(model.collower), Bounds(model.colupper), model.colcost, Bounds(model.rowlower), Bounds(model.rowupper))
            Clp_setOptimizationDirection(highs_, model.sense)
            m_Status = HighsModelStatus.kNotset
        End Sub

        Private Shared Function Bounds(b As Double()) As Double()
            Return b.Select(Function(v) If(v >= 1.0E+20, Double.MaxValue, If(v <= -1.0E+20, -Double.MaxValue, v))).ToArray()
        End Function

        Public Sub run()
            Dim s As String = Nothing
            If m_Options.TryGetValue("solver", s) AndAlso s = "ipm" Then Clp_initialBarrierSolve(highs_) Else Clp_initialPrimalSolve(highs_)
            ' Clp: 0 optimal, 1 primal infeasible, 2 dual infeasible (unbounded), 3 stopped on iterations, 4 errors.
            m_Status = {HighsModelStatus.kOptimal, HighsModelStatus.kInfeasible, HighsModelStatus.kUnbounded, HighsModelStatus.kIterationLimit}.
                ElementAtOrDefault(Clp_status(highs_))
            If m_Status = HighsModelStatus.kNotset Then m_Status = HighsModelStatus.kSolveError
        End Sub

        Public Function GetModelStatus() As HighsModelStatus
            Return m_Status
        End Function

        Public Function getNumCol() As Integer
            Return Clp_numberColumns(highs_)
        End Function

        Public Function getNumRow() As Integer
            Return Clp_numberRows(highs_)
        End Function

        Public Function getSolution() As HighsSolution
            Dim nc = getNumCol(), nr = getNumRow()
            Return New HighsSolution With {.colvalue = Read(Clp_getColSolution(highs_), nc), .coldual = Read(Clp_getReducedCost(highs_), nc),
                                           .rowvalue = Read(Clp_getRowActivity(highs_), nr), .rowdual = Read(Clp_getRowPrice(highs_), nr)}
        End Function

        Private Shared Function Read(p As IntPtr, n As Integer) As Double()
            Dim a(n - 1) As Double
            If n > 0 Then Marshal.Copy(p, a, 0, n)
            Return a
        End Function

        ''' <summary>Clp's counts of iterations and remaining infeasibilities.</summary>
        Public Function getInfo() As Object
            Return New With {.iteration_count = Clp_numberIterations(highs_), .num_primal_infeasibilities = Clp_numberPrimalInfeasibilities(highs_),
                             .num_dual_infeasibilities = Clp_numberDualInfeasibilities(highs_)}
        End Function

        ''' <summary>Basis status per column and row, Clp's (free, basic, upper, lower, superbasic, fixed) given as HiGHS's
        ''' (lower 0, basic 1, upper 2, zero 3, nonbasic 4).</summary>
        Public Function getBasis() As Object
            Dim map = {3, 1, 2, 0, 4, 0}
            Return New With {.colbasisstatus = Enumerable.Range(0, getNumCol()).Select(Function(j) map(Clp_getColumnStatus(highs_, j))).ToArray(),
                             .rowbasisstatus = Enumerable.Range(0, getNumRow()).Select(Function(i) map(Clp_getRowStatus(highs_, i))).ToArray()}
        End Function

#Region "Clp's C interface (libClp.so.1, mapped in Highs.dll.config)"
        Private Declare Function Clp_newModel Lib "Clp" () As IntPtr
        Private Declare Sub Clp_deleteModel Lib "Clp" (model As IntPtr)
        Private Declare Sub Clp_setLogLevel Lib "Clp" (model As IntPtr, value As Integer)
        Private Declare Sub Clp_loadProblem Lib "Clp" (model As IntPtr, numcols As Integer, numrows As Integer, start As Integer(), index As Integer(),
            value As Double(), collb As Double(), colub As Double(), obj As Double(), rowlb As Double(), rowub As Double())
        Private Declare Sub Clp_setOptimizationDirection Lib "Clp" (model As IntPtr, value As Double)
        Private Declare Function Clp_initialPrimalSolve Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_initialBarrierSolve Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_status Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_numberColumns Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_numberRows Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_numberIterations Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_numberPrimalInfeasibilities Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_numberDualInfeasibilities Lib "Clp" (model As IntPtr) As Integer
        Private Declare Function Clp_getColSolution Lib "Clp" (model As IntPtr) As IntPtr
        Private Declare Function Clp_getReducedCost Lib "Clp" (model As IntPtr) As IntPtr
        Private Declare Function Clp_getRowActivity Lib "Clp" (model As IntPtr) As IntPtr
        Private Declare Function Clp_getRowPrice Lib "Clp" (model As IntPtr) As IntPtr
        Private Declare Function Clp_getColumnStatus Lib "Clp" (model As IntPtr, sequence As Integer) As Integer
        Private Declare Function Clp_getRowStatus Lib "Clp" (model As IntPtr, sequence As Integer) As Integer
#End Region
    End Class

End Namespace
