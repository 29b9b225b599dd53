Imports System.IO
Imports System.Security.Cryptography

Namespace Objects

    Public Class Hashkey

        ''' <summary>
        ''' MD5 of the file's content as hex text, so the same content gives the same key on every
        ''' computer and on the server.
        ''' </summary>
        Public Shared Function Calculate(ByVal sPath As String) As String
            Using md5 As MD5 = MD5.Create(), fs As New FileStream(sPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Return BitConverter.ToString(md5.ComputeHash(fs)).Replace("-", String.Empty)
            End Using
        End Function
    End Class
End Namespace
