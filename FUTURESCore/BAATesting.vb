''' <summary>
''' Echoes its input in a formatted string, and reports progress value 25 with "Testing", raises an
''' information message and resets the status text.
''' </summary>
Public Class BAATesting

    Public Function BAATest(input As String) As String
        Return $"input was {input}"
    End Function

    Public Sub UseReporter(progressReporter As IProgress(Of (Integer, String)))
        progressReporter.Report((25, "Testing"))
        FUTUREApplication.RaiseMessage("testing info", FTR_MessageIcon.Information)
        FUTUREApplication.ChangeStatusMessage("Ready", -1)
    End Sub

    End Class
