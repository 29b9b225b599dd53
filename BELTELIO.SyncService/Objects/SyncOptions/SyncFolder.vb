Imports System.IO
Imports System.Xml.Serialization

Namespace Objects.SyncOptions

    ''' <summary>
    ''' Sync state of one job, kept in &lt;settings&gt;\Sync\&lt;job ID&gt;\struct.txt.
    ''' </summary>
    Public Class SyncFolder

        ''' <summary>
        ''' Starts as an empty list, so Files is not Nothing on a folder made by either constructor
        ''' until the setter replaces it.
        ''' </summary>
        Private _lstFiles As New List(Of SyncFileInfo)

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Used when a job has no struct.txt yet; every other property keeps its type's default
        ''' (False, Nothing, Date.MinValue) until the caller sets it.
        ''' </summary>
        Public Sub New(ByVal guidJobId As Guid)
            JobId = guidJobId
        End Sub

        Public Property JobId As Guid
        Public Property Active As Boolean
        Public Property Unterordner As Boolean
        Public Property AutoUpload As Boolean
        Public Property IsReadOnly As Boolean
        Public Property LocalFolderPath As String
        Public Property LastUpload As Date

        Public Property Files() As List(Of SyncFileInfo)
            Get
                Return _lstFiles
            End Get
            Set(value As List(Of SyncFileInfo))
                _lstFiles = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when the file is missing or cannot be read.
        ''' </summary>
        Public Shared Function Load(sPath As String) As SyncFolder
            ' A missing file gives Nothing without a log entry; only a failure to open or parse an
            ' existing file is logged.
            If (File.Exists(sPath)) Then
                Try
                    Using sr As New StreamReader(sPath)
                        Dim xser As New XmlSerializer(GetType(SyncFolder))
                        ' Deserialize throws on malformed XML. The Catch turns that into a logged
                        ' Nothing, so callers cannot tell a corrupt struct.txt from a missing one.
                        Return CType(xser.Deserialize(sr), SyncFolder)
                    End Using
                Catch ex As Exception
                    NLog.LogManager.GetCurrentClassLogger().Error(ex, "Datei konnte nicht gelesen werden: {0}", sPath)
                End Try
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Overwrites any existing file at sPath.
        ''' </summary>
        Public Sub Save(ByVal sPath As String)
            ' StreamWriter creates or truncates the file but not its folder. A missing folder
            ' throws, and unlike Load, Save passes the exception on to the caller.
            Using sw As New StreamWriter(sPath)
                Dim xser As New XmlSerializer(GetType(SyncFolder))
                xser.Serialize(sw, Me)
            End Using
        End Sub
    End Class
End Namespace
