Imports FUTURES.GUI
Namespace Global.Highs
''' <summary>
''' Highs_getInfo fills this structure by reference, so fields are marshalled in declared order.
''' Reordering a field or changing its type changes the layout the native call reads and writes.
''' </summary>
Public Structure HighsInfo

    ''' <summary>
    ''' Number of simplex iterations performed
    ''' </summary>
    ''' <remarks></remarks>
    Public simplex_iteration_count As Integer

    ''' <summary>
    ''' Number of interior point iterations performed
    ''' </summary>
    ''' <remarks></remarks>
    Public ipm_iteration_count As Integer


    ''' <summary>
    ''' Number of primal infeasibilities
    ''' </summary>
    ''' <remarks></remarks>
    Public num_primal_infeasibilities As Integer


    ''' <summary>
    ''' Maximum primal infeasibility
    ''' </summary>
    ''' <remarks></remarks>
    Public max_primal_infeasibility As Double


    ''' <summary>
    ''' Sum of primal infeasibilities
    ''' </summary>
    ''' <remarks></remarks>
    Public sum_primal_infeasibilities As Double


    ''' <summary>
    ''' Number of dual infeasibilities
    ''' </summary>
    ''' <remarks></remarks>
    Public num_dual_infeasibilities As Integer


    ''' <summary>
    ''' Maximum dual infeasibility
    ''' </summary>
    ''' <remarks></remarks>
    Public max_dual_infeasibility As Double

    ''' <summary>
    ''' Sum of dual infeasibilities
    ''' </summary>
    ''' <remarks></remarks>
    Public sum_dual_infeasibilities As Double
End Structure
End Namespace
