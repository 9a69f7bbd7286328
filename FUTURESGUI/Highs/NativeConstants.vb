Imports FUTURES.GUI
Namespace Global.Highs
''' <summary>
''' Constants used by the HiGHS interface
''' </summary>
''' <remarks></remarks>
Public Module NativeConstants

    ' from HConst.h
    Public Const kMaxStringLength As Integer = 256
    Public Const kMaxNameLength As Integer = 8


    ''' <summary>
    ''' Both sentinels equal -1, so a -1 result alone cannot tell which one applies.
    ''' </summary>
    Public Const kIllegalMatrixFormat As Integer = -1
    Public Const kIllegalSolutionRequested As Integer = -1


End Module
End Namespace
