' Holds a column array and a row array of Integer values.
Imports FUTURES.GUI
Namespace Global.Highs
Public Structure HighsBasis_WrapC

    Public JCol_IsNonbasic_VarIndex As Integer()
    Public JRow_IsNonbasic_VarIndex As Integer()

End Structure
End Namespace
