''' <summary>
''' Defines the exceptions the sync service raises for failed updates, rejected logins, invalid
''' export directories, oversized documents, missing connectivity and proxy authentication. Each
''' class derives directly from System.Exception and adds no behaviour beyond its constructor, apart
''' from the stored user name in clsAuthFailed.
''' </summary>
Public Class clsAktualisierungFehlgeschlagen
    Inherits System.Exception
    Public Sub New(ByVal sMessage As String)
        MyBase.New(sMessage)
    End Sub
End Class

Public Class clsAuthFailed
    Inherits System.Exception

    Private _sUserName As String

    ''' <summary>
    ''' No message reaches the base constructor, so Message keeps the default exception text and the
    ''' user name is available only through UserName.
    ''' </summary>
    Public Sub New(ByVal sUsername As String)
        _sUserName = sUsername
    End Sub

    ''' <summary> Der Username, dessen Auth gefailed hat </summary>
    Public Property UserName As String
        Get
            Return _sUserName
        End Get
        Set(ByVal value As String)
            _sUserName = value
        End Set
    End Property

End Class


Public Class clsExportverzeichnisUngueltigException
    Inherits System.Exception

    Public Sub New(ByVal sMessage As String)
        MyBase.New(sMessage)
    End Sub
End Class

Public Class clsFileSizeException
    Inherits System.Exception

    Public Sub New(ByVal sFileName As String, ByVal iFileSize As Integer, ByVal iMaxSize As Integer)
        ' For example, "a.pdf", 2048 and 1024 produce a message naming "a.pdf 2048 Bytes" against
        ' a limit of 1024 Bytes.
        MyBase.New(String.Format("Aktualisierung abgebrochen. Das Dokument ""{0} {1} Bytes"" übersteigt die maximal zulässige Dateigröße von {2} Bytes", sFileName, iFileSize, iMaxSize))
    End Sub

End Class


Public Class clsKeineInternetverbindungException
    Inherits System.Exception

    ''' <summary>
    ''' Without a message argument, Message falls back to the default exception text.
    ''' </summary>
    Public Sub New()
    End Sub

End Class

Public Class clsServerNichtErreichbarException
    Inherits System.Exception

    Public Sub New()
    End Sub

End Class

Public Class clsBELTELIOKeineVerbindung
    Inherits System.Exception

    Public Sub New()
        MyBase.New("Server nicht erreichbar")
    End Sub

End Class

''' <summary>
''' This is the only class here marked Serializable.
''' </summary>
<Serializable()> _
Public Class clsBELTELIOProxyProblem
    Inherits System.Exception

    Public Sub New()
        MyBase.New("Proxyauthentifizierung erforderlich")
    End Sub

End Class
