''' <summary>
''' Holds a file name and the folder it belongs to, with an empty folder ID when no folder is set;
''' Clear empties the name and drops the folder so the entry can be reused.
''' </summary>
Public Class DBItemFileEntry
#Region "DBItemFileEntry Class support"
    Private m_filename As String
    Private m_folder As DatabaseFolder

    Public Sub New()
    End Sub

    Public Property FileName() As String
        Get
            Return m_filename
        End Get
        Set(ByVal Value As String)
            m_filename = Value
        End Set
    End Property

    Public Property Folder() As DatabaseFolder
        Get
            Return m_folder
        End Get

        Set(ByVal Value As DatabaseFolder)
            m_folder = Value
        End Set
    End Property

    Public ReadOnly Property FolderID() As String
        Get
            If m_folder Is Nothing Then Return String.Empty Else Return m_folder.ID
        End Get
    End Property

    Public Sub Clear()
        m_filename = String.Empty
        m_folder = Nothing
    End Sub
#End Region
End Class
