Imports System.IO
Imports System.Web.Services.Protocols
Imports NLog

Namespace BomManagement

    ''' <summary>
    ''' Plugs into the SOAP pipeline: ChainStream puts a MemoryStream between the serializer and the
    ''' network stream, so each message can be read, logged at Trace level with passwords masked,
    ''' and then passed on.
    ''' </summary>
    Public Class SoapLogger
        Inherits SoapExtension

        Private _oldStream As Stream
        Private _newStream As Stream
        Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' No per-method or per-type state is needed, so no initializer object is created.
        ''' </summary>
        Public Overrides Function GetInitializer(ByVal methodInfo As LogicalMethodInfo, ByVal attribute As SoapExtensionAttribute) As Object
            Return Nothing
        End Function

        Public Overrides Function GetInitializer(ByVal serviceType As Type) As Object
            Return Nothing
        End Function

        Public Overrides Sub Initialize(ByVal initializer As Object)
        End Sub

        ''' <summary>
        ''' The framework writes outgoing XML into the returned MemoryStream and reads incoming XML
        ''' from it, while the original stream is kept for copying to and from the wire.
        ''' </summary>
        Public Overrides Function ChainStream(ByVal stream As Stream) As Stream
            _oldStream = stream
            _newStream = New MemoryStream()
            Return _newStream
        End Function

        Public Overrides Sub ProcessMessage(ByVal message As SoapMessage)
            Select Case message.Stage
                ' Outgoing: the buffer is logged, then copied to the wire; the copy runs only
                ' after serialization has finished, so the request is complete.
                Case SoapMessageStage.AfterSerialize
                    LogSoapMessage(message, "AfterSerialize")
                    CopyStream(_newStream, _oldStream)
                    _newStream.Position = 0

                Case SoapMessageStage.BeforeDeserialize
                    ' Incoming: the wire data is copied into the buffer first, and LogSoapMessage
                    ' then rewinds it so the deserializer reads from the start.
                    CopyStream(_oldStream, _newStream)
                    LogSoapMessage(message, "BeforeDeserialize")

                Case SoapMessageStage.BeforeSerialize

                Case SoapMessageStage.AfterDeserialize

            End Select
        End Sub

        Public Sub LogSoapMessage(ByVal message As SoapMessage, ByVal stage As String)
            ' Rewinding first makes the log read the whole message, whatever position the last
            ' write left.
            _newStream.Position = 0


            _logger.Trace(stage)

            Dim xml As String
            xml = New StreamReader(_newStream).ReadToEnd()
            ' Resetting again lets the next reader, the copy or the deserializer, start at the
            ' beginning.
            _newStream.Position = 0

            LogXml(xml)
        End Sub

        Private Sub LogXml(ByVal sXml As String)
            If Not String.IsNullOrWhiteSpace(sXml) Then
                ' Passwords in requests and the returned user id are masked before anything is
                ' written to the log.
                sXml = ReplaceStringsinXml(sXml, "<sPassword>", "</sPassword>")
                sXml = ReplaceStringsinXml(sXml, "<AppPassword>", "</AppPassword>")
                sXml = ReplaceStringsinXml(sXml, "<GetUserIDResult>", "</GetUserIDResult>")
                _logger.Trace(sXml)
            End If
        End Sub

        ''' <summary>
        ''' Masks from the first opening tag to the last closing tag. Example:
        ''' "&lt;x&gt;&lt;AppPassword&gt;abc&lt;/AppPassword&gt;&lt;/x&gt;" becomes
        ''' "&lt;x&gt;&lt;AppPassword&gt;*****&lt;/AppPassword&gt;&lt;/x&gt;"; with two such
        ''' elements, everything between them is masked too.
        ''' </summary>
        Private Function ReplaceStringsinXml(ByVal sXml As String, sStartString As String, sEndString As String) As String
            If sXml.IndexOf(sStartString, StringComparison.Ordinal) > -1 Then
                Dim startIndex As Integer = sXml.IndexOf(sStartString, StringComparison.Ordinal) + sStartString.Length
                Dim endIndex As Integer = sXml.LastIndexOf(sEndString, StringComparison.Ordinal)
                ' Without a closing tag after the value, everything behind the opening tag is masked.
                If endIndex < startIndex Then endIndex = sXml.Length
                Return sXml.Substring(0, startIndex) & "*****" & sXml.Substring(endIndex)
            Else
                Return sXml
            End If
        End Function

        Public Sub ReverseIncomingStream()
            ReverseStream(_newStream)
        End Sub

        Public Sub ReverseOutgoingStream()
            ReverseStream(_newStream)
        End Sub

        ''' <summary>
        ''' Reads from the stream's current position to the end, reverses the characters and
        ''' overwrites from position 0; the stream is not truncated.
        ''' </summary>
        Public Sub ReverseStream(ByVal stream As Stream)
            Dim charArray As Char() = New StreamReader(stream).ReadToEnd().ToCharArray()
            Array.Reverse(charArray)
            Dim reversed As String = New String(charArray)
            Dim writer As New StreamWriter(stream)
            stream.Position = 0
            writer.Write(reversed)
            writer.Flush()
        End Sub

        ''' <summary>
        ''' WriteLine adds a line terminator after the copied text, and Flush pushes the writer's
        ''' buffer into toStream before the pipeline goes on; errors are logged and rethrown so the
        ''' SOAP call fails.
        ''' </summary>
        Private Sub CopyStream(ByVal fromStream As Stream, ByVal toStream As Stream)
            Try
                Dim reader As New StreamReader(fromStream)
                Dim writer As New StreamWriter(toStream)
                writer.WriteLine(reader.ReadToEnd())
                writer.Flush()
            Catch ex As Exception
                _logger.Error("CopyStream failed")
                _logger.Error(ex)
                Throw
            End Try
        End Sub
    End Class
End Namespace
