Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Base for the objects that hold a form's choices. They are kept as XML in the user settings'
''' FormValuesDictionary under the form's type name, so a form reopens with the last values used.
''' Members marked XmlIgnore are not kept.
''' </summary>
Public MustInherit Class BaseFormValues

    ''' <summary>
    ''' The values last written for this form, or new defaults when none are stored or they can no
    ''' longer be read.
    ''' </summary>
    Public Shared Function ReadFromSettings(Of T As {BaseFormValues, New})(frm As Form) As T
        Dim xml As String = Nothing
        If frmMainV2.Instance.MyFutureUserSettings.FormValuesDictionary.TryGetValue(frm.GetType.Name, xml) Then
            Try
                Using reader As New StringReader(xml)
                    Return CType(New XmlSerializer(GetType(T)).Deserialize(reader), T)
                End Using
            Catch ex As InvalidOperationException
            End Try
        End If
        Return New T
    End Function

    ''' <summary> Stores these values for the form; they are saved with the user settings. </summary>
    Public Sub WriteToSettings(frm As Form)
        Using writer As New StringWriter
            Call New XmlSerializer(Me.GetType).Serialize(writer, Me)
            frmMainV2.Instance.MyFutureUserSettings.FormValuesDictionary(frm.GetType.Name) = writer.ToString
        End Using
    End Sub

End Class
