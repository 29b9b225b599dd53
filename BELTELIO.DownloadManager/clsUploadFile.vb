''' <summary>
''' Holds a file name and a path for one upload entry; the manager sends the file found at Path and
''' uses Path alone to detect duplicates, while FileName is only carried along.
''' </summary>
Public Class clsUploadFile
    Private m_sFileName As String
    Private m_sNewPath As String

    Public Sub New(ByVal sFileName As String, ByVal sNewPath As String)
        m_sFileName = sFileName
        m_sNewPath = sNewPath
    End Sub
    Public Property FileName() As String
        Get
            Return m_sFileName
        End Get
        Set(value As String)
            m_sFileName = value
        End Set
    End Property
    Public Property Path() As String
        Get
            Return m_sNewPath
        End Get
        Set(value As String)
            m_sNewPath = value
        End Set
    End Property

End Class
