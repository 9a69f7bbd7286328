''' <summary>
''' A string collection that also carries a set name, plus a module holding the predefined groups of
''' project categories. CreateStandardProjects fills two parallel arrays: slot i of
''' StdSetOfProjectsArray names a classification scheme, and slot i of StdProjectsArray lists that
''' scheme's categories as strings. Callers must run CreateStandardProjects before reading either
''' array, because until then every slot is Nothing.
''' </summary>
Public Class SetOfProjects
    Inherits Specialized.StringCollection
    ''' <summary>
    ''' Backing field for Name; it stays Nothing until the property is set.
    ''' </summary>
    Private m_name As String
    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

End Class

Public Module StandardProjectGroups

    ''' <summary>
    ''' Declared with upper bound 2, so each array has three slots (0 to 2); only slots 0 and 1 are
    ''' ever filled, and slot 2 stays Nothing.
    ''' </summary>
    Public StdSetOfProjectsArray(2) As String
    Public StdProjectsArray(2)() As String

    ''' <summary>
    ''' Equals the number of filled slots, so loops over the sets run 0 to
    ''' CONST_NumberOfPredefinedSets - 1; looping to the arrays' upper bound would reach the empty
    ''' slot 2.
    ''' </summary>
    Public Const CONST_NumberOfPredefinedSets As Integer = 2


    ''' <summary>
    ''' Each call replaces slots 0 and 1 of both arrays with new instances and leaves slot 2
    ''' untouched.
    ''' </summary>
    Sub CreateStandardProjects()


        StdSetOfProjectsArray(0) = "Society of Petroleum Engineers"
        StdProjectsArray(0) = New String() {"Developed - Producing",
                                             "Developed - Non-Producing",
                                             "Undeveloped - Approved",
                                             "Undeveloped - Justified",
                                             "Contingent - Pending", "Contingent - Unclarified",
                                             "Contingent - Not Viable ",
                                             "Prospective- Prospect", "Prospective - Lead", "Prospective - Play"}

        StdSetOfProjectsArray(1) = "Norwegian Petroleum Directorate"

        StdProjectsArray(1) = New String() {"(R) 1.  Reserves in production",
                                "(R) 2.F Reserves with an approved plan for development and operation",
                                "(R) 2.A Reserves with an approved plan for development and operation",
                                "(R) 3.F Reserves which the licensees have decided to recover",
                                "(R) 3.A Reserves which the licensees have decided to recover",
                                "(C) 4.F Resources in the planning phase",
                                "(C) 4.A Resources in the planning phase",
                                "(C) 5.F Resources whose recovery is likely, but not clarified",
                                "(C) 5.A Resources whose recovery is likely, but not clarified",
                                "(C) 6.  Resources whose recovery is not very likely",
                                "(C) 7.F Resources that have not been evaluated",
                                "(C) 7.A Resources that have not been evaluated",
                                "(P) 8.  Resources in prospects",
                                "(P) 9.  Resources in leads, and unmapped resources"}
    End Sub

End Module
