Public Class clsDownloadFile
    Private m_sUrl As String
    Private m_sFileName As String
    Private m_sNewPath As String

    ''' <summary>
    ''' Url is the address the file is fetched from and Path the local file it is written to; Path
    ''' is also the key AddFile uses to reject duplicates.
    ''' </summary>
    Public Sub New(ByVal sUrl As String, ByVal sFileName As String, ByVal sNewPath As String)
        m_sUrl = sUrl
        m_sFileName = sFileName
        m_sNewPath = sNewPath
    End Sub
    Public Property Url() As String
        Get
            Return m_sUrl
        End Get
        Set(value As String)
            m_sUrl = value
        End Set
    End Property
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
