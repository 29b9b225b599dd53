' A list of servers with case-insensitive host-name checks and a default indexer by host name.
' MergeServer skips host names already present. Load and Save read and write the whole list as XML
' through XmlSerializer.
Imports System.Xml.Serialization
Imports System.IO

Public Class clsBELTELIOServerCollection
    Inherits List(Of clsBELTELIOServer)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function ContainsServer(ByVal sHostname As String) As Boolean
        For Each cServer As clsBELTELIOServer In Me
            If cServer.HostName.ToLower = sHostname.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' The first entry for a host name wins, and new entries are appended in the order given.
    ''' </summary>
    Public Sub MergeServer(lstServer As clsBELTELIOServerCollection)
        For Each cServer As clsBELTELIOServer In lstServer
            If Not ContainsServer(cServer.HostName) Then
                Add(cServer)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The indexer returns Object, so callers must cast the result. It gives Nothing when no host
    ''' name matches case-insensitively.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal sHostname As String) As Object
        Get
            For Each cServer As clsBELTELIOServer In Me
                If cServer.HostName.ToLower = sHostname.ToLower Then
                    Return cServer
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the file is missing. ServerManager checks File.Exists before calling.
    ''' </summary>
    Public Shared Function Load(sPath As String) As clsBELTELIOServerCollection
        If (File.Exists(sPath)) Then
            Using sr As New StreamReader(sPath)
                Dim xser As New XmlSerializer(GetType(clsBELTELIOServerCollection))
                Return CType(xser.Deserialize(sr), clsBELTELIOServerCollection)
            End Using
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Overwrites any existing file at sPath.
    ''' </summary>
    Public Sub Save(ByVal sPath As String)
        Dim sw As New StreamWriter(sPath)
        Dim xser As New XmlSerializer(GetType(clsBELTELIOServerCollection))
        xser.Serialize(sw, Me)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Unlike ContainsServer and the indexer, this match is case-sensitive, so "SRV" does not find
    ''' a server stored as "srv".
    ''' </summary>
    Public Function GetServerByHostName(ByVal sDefaultServerHostName As String) As clsBELTELIOServer
        For Each cServer As clsBELTELIOServer In Me
            If cServer.HostName = sDefaultServerHostName Then
                Return cServer
            End If
        Next
        Return Nothing
    End Function
End Class
