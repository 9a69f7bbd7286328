Imports FUTURES.GUI
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.Highs
''' <summary>
''' Wrapper class for HiGHS DLL
''' </summary>
''' <remarks></remarks>
Public Class NativeMethods

    ''' <summary>
    ''' Create a Highs instance and return an opaque pointer to it.
    ''' </summary>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_create() As IntPtr
    End Function


    ''' <summary>
    ''' Call to Free the object created by Highs_create.
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub Highs_destroy(ByVal highs As IntPtr)
    End Sub


    ''' <summary>
    ''' Run of the HiGHS LP solver
    ''' </summary>
    ''' <param name="highs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_run(ByVal highs As IntPtr) As Integer
    End Function


    ''' <summary>
    ''' Simple getter to access model status.
    ''' <returns></returns>
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getModelStatus(highs As IntPtr, modelstatus As StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Simple getter to access Model information.
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getInfo(highs As IntPtr, ByRef info As HighsInfo) As Integer
    End Function


    ''' <summary>
    ''' Simple getter to access solution model information.
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getSolution(ByVal highs As IntPtr, ByVal colvalue As Double(), ByVal coldual As Double(), ByVal rowvalue As Double(), ByVal rowdual As Double()) As Integer
    End Function


    ''' <summary>
    ''' Simple getter to access basis model information.
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getBasis(ByVal highs As IntPtr, ByVal numcol As Integer(), ByVal numrow As Integer()) As Integer
    End Function


    ''' <summary>
    ''' Pass an lp to Highs via arrays.
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_passLp(ByVal highs As IntPtr, ByVal numcol As Integer, ByVal numrow As Integer, ByVal numnz As Integer, ByVal a_format As Integer, ByVal sense As Integer, ByVal offset As Double, ByVal colcost As Double(), ByVal collower As Double(), ByVal colupper As Double(), ByVal rowlower As Double(), ByVal rowupper As Double(), ByVal astart As Integer(), ByVal aindex As Integer(), ByVal avalue As Double(), ByVal integrality As Integer()) As Integer
    End Function


    ''' <summary>
    ''' Simple getter to access num_col.
    ''' <returns></returns>
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getNumCol(highs As IntPtr, ByRef value As Integer) As Integer
    End Function


    ''' <summary>
    ''' Simple getter to access num_row.
    ''' <returns></returns>
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_getNumRow(highs As IntPtr, ByRef value As Integer) As Integer
    End Function


    ''' <summary>
    ''' Set a boolean-valued option
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_setBoolOptionValue(highs As IntPtr, optionname As String, boolValue As Integer) As Integer
    End Function


    ''' <summary>
    ''' Set a string-valued option
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_setStringOptionValue(highs As IntPtr, optionname As String, optionvalue As String) As Integer
    End Function


    ''' <summary>
    ''' Set an integer-valued option
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_setIntOptionValue(highs As IntPtr, optionname As String, value As Integer) As Integer
    End Function


    ''' <summary>
    ''' Set a double-valued option
    ''' </summary>
    ''' <remarks></remarks>
    <DllImport("highs", CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function Highs_setDoubleOptionValue(highs As IntPtr, optionname As String, value As Double) As Integer
    End Function

End Class
End Namespace
