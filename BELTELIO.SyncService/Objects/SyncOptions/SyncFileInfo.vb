Namespace Objects.SyncOptions

    ''' <summary>
    ''' One original file of a job and the staged copies that were uploaded for it.
    ''' </summary>
    Public Class SyncFileInfo

        Public Property OriginalFile As SyncFile
        Public Property UploadFiles As New List(Of SyncFile)

        Public Class SyncFile
            Public Property CreateDate As Date
            Public Property FileName As String
            Public Property FilePath As String
            Public Property RelativePath As String
            Public Property ModifyDate As Date
            Public Property HashKey As String
        End Class
    End Class
End Namespace
