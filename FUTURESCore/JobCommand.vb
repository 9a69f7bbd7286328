Imports System.Xml.Serialization
''' <summary>
''' Job manager command details
''' </summary>
Public Class JobCommand
    Public Sub New()
    End Sub
    Public Sub New(ByVal rs As FutureRecordSet)
        Me.New
        ReadPropertiesFromJobCommandsRecordSet(rs)
    End Sub
    ''' <summary>
    ''' Reads columns Parameter1 to Parameter5 into Parameters(0) to Parameters(4). A DBNull column
    ''' becomes an empty string.
    ''' </summary>
    Private Sub ReadPropertiesFromJobCommandsRecordSet(ByVal rs As FutureRecordSet)
        ' Only command text and parameters are saved in the database.
        ' The string representation of the enum is the value stored in the database.
        Me.commandText = RemoveDBNullsFromString(rs.Fields("CommandText").Value, "")
        Dim i As Integer
        For i = 0 To 4
            Parameters(i) = RemoveDBNullsFromString(rs.Fields(String.Format("Parameter{0}", i + 1)).Value, "")
        Next
    End Sub
    ''<summary>
    ''Description of the task to perform
    ''</summary>
    Public Property commandText As String
        Get
            Return EnumDescriptorUtilities.GetEnumDescription(Of JobTask)(CommandTask)
        End Get
        Set(value As String)
            Dim task As JobTask
            ' Text that matches no JobTask description is ignored, so CommandTask keeps its
            ' current value, which is Calculate for a new object.
            If EnumDescriptorUtilities.TryParseEnumDescription(Of JobTask)(value, task) Then
                CommandTask = task
            End If
        End Set
    End Property
    ''<summary>
    ''Task to perform
    ''</summary>
    <XmlIgnore> Public Property CommandTask As JobTask = JobTask.Calculate
    Public Parameters(4) As String
End Class
