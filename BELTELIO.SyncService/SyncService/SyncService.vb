' Client proxy for a SOAP web service, built on SoapHttpClientProtocol. Each remote operation has
' a blocking method that passes the operation name and an argument array to Invoke and casts the
' first result. It also has an async pair that caches a completion delegate, starts InvokeAsync,
' and later turns the base InvokeCompletedEventArgs into typed event args for the matching event.
' The constructor and the shadowed Url and UseDefaultCredentials properties share one flag, so
' Windows default credentials are switched on for a localhost endpoint and dropped again on a move
' to a remote endpoint. The caller can still set them explicitly. The other classes are the
' XML-serialized request and response shapes these operations exchange.
Imports System.Runtime.InteropServices
Imports BELTELIO.Settings
Imports BELTELIO.DownloadManager
Imports BELTELIO.SyncService.Objects
Imports System.Web.Services.Protocols
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography


Namespace SyncService

    ''' <summary>
    ''' Every network call funnels through the base class's Invoke or InvokeAsync, which read the
    ''' SoapDocumentMethod attribute on the calling method to build the action header and the
    ''' wrapped, literal XML body. DebuggerStepThrough makes the debugger step over these members
    ''' instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="SyncServiceSoap", [Namespace]:="http://tempuri.org/")> _
    Public Class SyncService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion delegates, one per asynchronous operation, each Nothing until the first async
        ''' call of that operation creates it and then reused for every later call.
        ''' </summary>
        Private GetUserInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private GetJobs2OperationCompleted As System.Threading.SendOrPostCallback

        Private GetSyncJobOperationCompleted As System.Threading.SendOrPostCallback

        Private GetSyncJobsOperationCompleted As System.Threading.SendOrPostCallback

        Private GetUserIDOperationCompleted As System.Threading.SendOrPostCallback

        Private CheckUserAuthOperationCompleted As System.Threading.SendOrPostCallback

        Private CheckUserIDOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local
        ''' endpoint; any explicit assignment through UseDefaultCredentials sets it to True for
        ''' good, and the Url setter then leaves credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New()
            ' The endpoint comes from application settings and is assigned through the shadowed
            ' Url setter below, so the credential check there already applies to this first
            ' assignment.
            Me.Url = My.MySettings.Default.BELTELIOServiceLib_SyncService_SyncService
            ' For example, a setting pointing at localhost on port 8080 counts as local: default
            ' credentials are turned on but marked as not explicit, so a later move to a remote
            ' URL turns them off. Localhost on port 80 or 443 is below 1024, so it takes the Else
            ' branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Non-local endpoint: the flag is set here even though nothing was assigned, which
                ' stops the Url setter from ever clearing credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base property so that changing the endpoint can undo the automatic
        ''' credential choice made in the constructor.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, credentials were never set
                ' explicitly, and the new URL is not local. Moving from localhost:8080 to a remote
                ' host clears them; moving between two local URLs, or starting from a remote one,
                ' changes nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly instead of Me.UseDefaultCredentials, so
                    ' the flag stays False. Switching back to a local URL later does not turn the
                    ' credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set on every assignment, even of False, so the caller's choice wins over any
                ' later Url change.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' These events fire when an asynchronous call finishes, whether it succeeded, failed or
        ''' was cancelled. They fire only if a handler is attached when the completion callback
        ''' runs.
        ''' </summary>
        Public Event GetUserInfoCompleted As GetUserInfoCompletedEventHandler

        Public Event GetJobs2Completed As GetJobs2CompletedEventHandler

        Public Event GetSyncJobCompleted As GetSyncJobCompletedEventHandler

        Public Event GetSyncJobsCompleted As GetSyncJobsCompletedEventHandler

        Public Event GetUserIDCompleted As GetUserIDCompletedEventHandler

        Public Event CheckUserAuthCompleted As CheckUserAuthCompletedEventHandler

        Public Event CheckUserIDCompleted As CheckUserIDCompletedEventHandler

        ''' <summary>
        ''' Blocks until the service replies. Invoke returns the deserialized out values, with the
        ''' return value at index 0. SOAP faults and transport errors come out of Invoke as
        ''' exceptions instead of a result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUserInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUserInfo(ByVal guidServiceKennungId As System.Guid) As GetUserResponse
            Dim results() As Object = Me.Invoke("GetUserInfo", New Object() {guidServiceKennungId})
            Return CType(results(0),GetUserResponse)
        End Function

        ''' <summary>
        ''' Convenience overload that passes Nothing as user state.
        ''' </summary>
        Public Overloads Sub GetUserInfoAsync(ByVal guidServiceKennungId As System.Guid)
            Me.GetUserInfoAsync(guidServiceKennungId, Nothing)
        End Sub

        ''' <summary>
        ''' Returns at once; the base class later calls the cached delegate with an
        ''' InvokeCompletedEventArgs. userState is handed back unchanged in the event args and is
        ''' the key that CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub GetUserInfoAsync(ByVal guidServiceKennungId As System.Guid, ByVal userState As Object)
            If (Me.GetUserInfoOperationCompleted Is Nothing) Then
                Me.GetUserInfoOperationCompleted = AddressOf Me.OnGetUserInfoOperationCompleted
            End If
            Me.InvokeAsync("GetUserInfo", New Object() {guidServiceKennungId}, Me.GetUserInfoOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' GetUserInfoCompletedEvent is the delegate field Visual Basic keeps behind the event.
        ''' When no handler is attached it is Nothing, and the result, including any error, is
        ''' dropped without notice.
        ''' </summary>
        Private Sub OnGetUserInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUserInfoCompletedEvent) Is Nothing) Then
                ' The base class always calls back with InvokeCompletedEventArgs, so the cast
                ' holds. Results, Error, Cancelled and UserState are copied into the typed args
                ' for handlers.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserInfoCompleted(Me, New GetUserInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends one update object and gets back an array of clsVertretungsplan. The cast from
        ''' Object to the array type holds because the serializer builds the array from the method's
        ''' declared return type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetJobs2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetJobs2(ByVal obj As WebServiceUpdateObject) As clsVertretungsplan()
            Dim results() As Object = Me.Invoke("GetJobs2", New Object() {obj})
            Return CType(results(0),clsVertretungsplan())
        End Function

        Public Overloads Sub GetJobs2Async(ByVal obj As WebServiceUpdateObject)
            Me.GetJobs2Async(obj, Nothing)
        End Sub

        ''' <summary>
        ''' Same pattern as GetUserInfoAsync: lazy delegate, InvokeAsync, then a typed event in the
        ''' callback.
        ''' </summary>
        Public Overloads Sub GetJobs2Async(ByVal obj As WebServiceUpdateObject, ByVal userState As Object)
            If (Me.GetJobs2OperationCompleted Is Nothing) Then
                Me.GetJobs2OperationCompleted = AddressOf Me.OnGetJobs2OperationCompleted
            End If
            Me.InvokeAsync("GetJobs2", New Object() {obj}, Me.GetJobs2OperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The results are dropped when nobody subscribed to GetJobs2Completed.
        ''' </summary>
        Private Sub OnGetJobs2OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetJobs2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetJobs2Completed(Me, New GetJobs2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The argument type GetSyncJobRequest is named in an XmlInclude on GetSyncJobsRequest,
        ''' which lets the serializer handle both request types. The reply wraps a single SyncJob in
        ''' Job.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSyncJob", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSyncJob(ByVal obj As GetSyncJobRequest) As GetSyncJobResponse
            Dim results() As Object = Me.Invoke("GetSyncJob", New Object() {obj})
            Return CType(results(0),GetSyncJobResponse)
        End Function

        Public Overloads Sub GetSyncJobAsync(ByVal obj As GetSyncJobRequest)
            Me.GetSyncJobAsync(obj, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy-delegate pattern; the callback below raises GetSyncJobCompleted.
        ''' </summary>
        Public Overloads Sub GetSyncJobAsync(ByVal obj As GetSyncJobRequest, ByVal userState As Object)
            If (Me.GetSyncJobOperationCompleted Is Nothing) Then
                Me.GetSyncJobOperationCompleted = AddressOf Me.OnGetSyncJobOperationCompleted
            End If
            Me.InvokeAsync("GetSyncJob", New Object() {obj}, Me.GetSyncJobOperationCompleted, userState)
        End Sub

        Private Sub OnGetSyncJobOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSyncJobCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSyncJobCompleted(Me, New GetSyncJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a wrapper whose Jobs array holds every job the service sends back for the given
        ''' request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSyncJobs", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetSyncJobs(ByVal obj As GetSyncJobsRequest) As GetSyncJobsResponse
            Dim results() As Object = Me.Invoke("GetSyncJobs", New Object() {obj})
            Return CType(results(0),GetSyncJobsResponse)
        End Function

        Public Overloads Sub GetSyncJobsAsync(ByVal obj As GetSyncJobsRequest)
            Me.GetSyncJobsAsync(obj, Nothing)
        End Sub

        ''' <summary>
        ''' Same pattern as the other async starters; each operation has its own delegate field, so
        ''' calls of different operations do not share callbacks.
        ''' </summary>
        Public Overloads Sub GetSyncJobsAsync(ByVal obj As GetSyncJobsRequest, ByVal userState As Object)
            If (Me.GetSyncJobsOperationCompleted Is Nothing) Then
                Me.GetSyncJobsOperationCompleted = AddressOf Me.OnGetSyncJobsOperationCompleted
            End If
            Me.InvokeAsync("GetSyncJobs", New Object() {obj}, Me.GetSyncJobsOperationCompleted, userState)
        End Sub

        Private Sub OnGetSyncJobsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSyncJobsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSyncJobsCompleted(Me, New GetSyncJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends user name and password, in that order, as two plain string parameters. The id
        ''' comes back as text; if results(0) is Nothing, the CType also yields Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUserID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUserID(ByVal sUserName As String, ByVal sPassword As String) As String
            Dim results() As Object = Me.Invoke("GetUserID", New Object() {sUserName, sPassword})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub GetUserIDAsync(ByVal sUserName As String, ByVal sPassword As String)
            Me.GetUserIDAsync(sUserName, sPassword, Nothing)
        End Sub

        ''' <summary>
        ''' Both credentials go into the argument array in the same order as in the synchronous
        ''' call.
        ''' </summary>
        Public Overloads Sub GetUserIDAsync(ByVal sUserName As String, ByVal sPassword As String, ByVal userState As Object)
            If (Me.GetUserIDOperationCompleted Is Nothing) Then
                Me.GetUserIDOperationCompleted = AddressOf Me.OnGetUserIDOperationCompleted
            End If
            Me.InvokeAsync("GetUserID", New Object() {sUserName, sPassword}, Me.GetUserIDOperationCompleted, userState)
        End Sub

        Private Sub OnGetUserIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUserIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserIDCompleted(Me, New GetUserIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' CType of Nothing to Boolean gives False in Visual Basic, so a missing return value reads
        ''' as a failed check, not an error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckUserAuth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckUserAuth(ByVal sUserName As String, ByVal sPassword As String) As Boolean
            Dim results() As Object = Me.Invoke("CheckUserAuth", New Object() {sUserName, sPassword})
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub CheckUserAuthAsync(ByVal sUserName As String, ByVal sPassword As String)
            Me.CheckUserAuthAsync(sUserName, sPassword, Nothing)
        End Sub

        ''' <summary>
        ''' The Boolean answer reaches handlers through CheckUserAuthCompletedEventArgs, built in
        ''' the callback below.
        ''' </summary>
        Public Overloads Sub CheckUserAuthAsync(ByVal sUserName As String, ByVal sPassword As String, ByVal userState As Object)
            If (Me.CheckUserAuthOperationCompleted Is Nothing) Then
                Me.CheckUserAuthOperationCompleted = AddressOf Me.OnCheckUserAuthOperationCompleted
            End If
            Me.InvokeAsync("CheckUserAuth", New Object() {sUserName, sPassword}, Me.CheckUserAuthOperationCompleted, userState)
        End Sub

        Private Sub OnCheckUserAuthOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckUserAuthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckUserAuthCompleted(Me, New CheckUserAuthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Asks the service whether a user Guid is known. As in CheckUserAuth, a missing value
        ''' converts to False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckUserID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckUserID(ByVal guidUserID As System.Guid) As Boolean
            Dim results() As Object = Me.Invoke("CheckUserID", New Object() {guidUserID})
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub CheckUserIDAsync(ByVal guidUserID As System.Guid)
            Me.CheckUserIDAsync(guidUserID, Nothing)
        End Sub

        ''' <summary>
        ''' Same pattern as CheckUserAuthAsync, keyed by the Guid argument and the optional
        ''' userState.
        ''' </summary>
        Public Overloads Sub CheckUserIDAsync(ByVal guidUserID As System.Guid, ByVal userState As Object)
            If (Me.CheckUserIDOperationCompleted Is Nothing) Then
                Me.CheckUserIDOperationCompleted = AddressOf Me.OnCheckUserIDOperationCompleted
            End If
            Me.InvokeAsync("CheckUserID", New Object() {guidUserID}, Me.CheckUserIDOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Handlers see Cancelled set when CancelAsync stopped this call before it finished.
        ''' </summary>
        Private Sub OnCheckUserIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckUserIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckUserIDCompleted(Me, New CheckUserIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call started with
        ''' this same userState object. Calls started through the overloads without userState pass
        ''' Nothing as their key.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing URL counts as non-local, so the constructor leaves credentials alone
                ' and the Url setter skips clearing them.
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw, and that exception
            ' leaves the constructor or the Url setter that called here.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Response of GetUserInfo, serialized in the service's XML namespace. It only wraps the user
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class GetUserResponse

        ''' <summary>
        ''' Stays Nothing when the reply has no user list, so callers must check before looping over
        ''' it.
        ''' </summary>
        Private userListField() As UserInfo

        Public Property UserList() As UserInfo()
            Get
                Return Me.userListField
            End Get
            Set
                Me.userListField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One user record from GetUserInfo: name, password, Guid id and a root path, all filled by the
    ''' XML serializer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class UserInfo

        Private userNameField As String

        Private userPasswordField As String

        ''' <summary>
        ''' A value type, so it reads as Guid.Empty when the element is absent, not as Nothing.
        ''' </summary>
        Private userIdField As System.Guid

        Private rootPathField As String

        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property

        Public Property UserPassword() As String
            Get
                Return Me.userPasswordField
            End Get
            Set
                Me.userPasswordField = value
            End Set
        End Property

        Public Property UserId() As System.Guid
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property

        Public Property RootPath() As String
            Get
                Return Me.rootPathField
            End Get
            Set
                Me.rootPathField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response of GetSyncJobs. Jobs may be Nothing or empty, depending on what the service
    ''' returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class GetSyncJobsResponse

        Private jobsField() As SyncJob

        Public Property Jobs() As SyncJob()
            Get
                Return Me.jobsField
            End Get
            Set
                Me.jobsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One sync job as the service describes it: identity, a file mask, a list of hash strings and
    ''' several flags that callers read to decide how to handle files in LocalFolderPath.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class SyncJob

        Private idField As System.Guid

        Private nameField As String

        Private fileMaskField As String

        ''' <summary>
        ''' An array of strings exactly as sent. The code here gives them no format or order, and
        ''' the array is Nothing when the element is missing.
        ''' </summary>
        Private fileHashsField() As String

        ''' <summary>
        ''' The Boolean flags below default to False when the service leaves them out.
        ''' </summary>
        Private subFolderField As Boolean

        Private onlyNewFilesField As Boolean

        Private localFolderPathField As String

        Private isReadOnlyField As Boolean

        Public Property ID() As System.Guid
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        Public Property FileMask() As String
            Get
                Return Me.fileMaskField
            End Get
            Set
                Me.fileMaskField = value
            End Set
        End Property

        Public Property FileHashs() As String()
            Get
                Return Me.fileHashsField
            End Get
            Set
                Me.fileHashsField = value
            End Set
        End Property

        Public Property SubFolder() As Boolean
            Get
                Return Me.subFolderField
            End Get
            Set
                Me.subFolderField = value
            End Set
        End Property

        Public Property OnlyNewFiles() As Boolean
            Get
                Return Me.onlyNewFilesField
            End Get
            Set
                Me.onlyNewFilesField = value
            End Set
        End Property

        Public Property LocalFolderPath() As String
            Get
                Return Me.localFolderPathField
            End Get
            Set
                Me.localFolderPathField = value
            End Set
        End Property

        Public Property IsReadOnly() As Boolean
            Get
                Return Me.isReadOnlyField
            End Get
            Set
                Me.isReadOnlyField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response of GetSyncJob. Job is Nothing when the reply holds no job element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class GetSyncJobResponse

        Private jobField As SyncJob

        Public Property Job() As SyncJob
            Get
                Return Me.jobField
            End Get
            Set
                Me.jobField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request sent to GetSyncJobs and, through the derived GetSyncJobRequest, to GetSyncJob. It
    ''' carries details about the application, the machine's network identity, the operating system
    ''' and the screen size. XmlInclude registers the derived type so that the serializer can write
    ''' it where this base type is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSyncJobRequest))> _
    Public Class GetSyncJobsRequest

        Private appVersionField As String

        Private appNameField As String

        ''' <summary>
        ''' Sent as a plain string field with the rest of the request; the service, not this class,
        ''' decides how it is checked.
        ''' </summary>
        Private appPasswordField As String

        Private appLicenseField As String

        ''' <summary>
        ''' CPU usage and memory are strings, so the caller chooses their text format; nothing here
        ''' parses or checks them.
        ''' </summary>
        Private appCpuUsageField As String

        Private appMemoryField As String

        ''' <summary>
        ''' A value type that is sent even when never set, in which case it carries Date.MinValue.
        ''' </summary>
        Private appDateField As Date

        ''' <summary>
        ''' The network fields are free text filled by the caller; nothing here checks their format.
        ''' </summary>
        Private comMacAddressField As String

        Private comLocalHostnameField As String

        Private comLocalIpAddressField As String

        Private osFullNameField As String

        Private osPlatformField As String

        Private osVersionField As String

        ''' <summary>
        ''' Integers that go out as 0 when the caller never sets them.
        ''' </summary>
        Private sysResolutionWidthField As Integer

        Private sysResolutionHeightField As Integer

        Public Property AppVersion() As String
            Get
                Return Me.appVersionField
            End Get
            Set
                Me.appVersionField = value
            End Set
        End Property

        Public Property AppName() As String
            Get
                Return Me.appNameField
            End Get
            Set
                Me.appNameField = value
            End Set
        End Property

        Public Property AppPassword() As String
            Get
                Return Me.appPasswordField
            End Get
            Set
                Me.appPasswordField = value
            End Set
        End Property

        Public Property AppLicense() As String
            Get
                Return Me.appLicenseField
            End Get
            Set
                Me.appLicenseField = value
            End Set
        End Property

        Public Property AppCpuUsage() As String
            Get
                Return Me.appCpuUsageField
            End Get
            Set
                Me.appCpuUsageField = value
            End Set
        End Property

        Public Property AppMemory() As String
            Get
                Return Me.appMemoryField
            End Get
            Set
                Me.appMemoryField = value
            End Set
        End Property

        Public Property AppDate() As Date
            Get
                Return Me.appDateField
            End Get
            Set
                Me.appDateField = value
            End Set
        End Property

        Public Property ComMacAddress() As String
            Get
                Return Me.comMacAddressField
            End Get
            Set
                Me.comMacAddressField = value
            End Set
        End Property

        Public Property ComLocalHostname() As String
            Get
                Return Me.comLocalHostnameField
            End Get
            Set
                Me.comLocalHostnameField = value
            End Set
        End Property

        Public Property ComLocalIpAddress() As String
            Get
                Return Me.comLocalIpAddressField
            End Get
            Set
                Me.comLocalIpAddressField = value
            End Set
        End Property

        Public Property OsFullName() As String
            Get
                Return Me.osFullNameField
            End Get
            Set
                Me.osFullNameField = value
            End Set
        End Property

        Public Property OsPlatform() As String
            Get
                Return Me.osPlatformField
            End Get
            Set
                Me.osPlatformField = value
            End Set
        End Property

        Public Property OsVersion() As String
            Get
                Return Me.osVersionField
            End Get
            Set
                Me.osVersionField = value
            End Set
        End Property

        Public Property SysResolutionWidth() As Integer
            Get
                Return Me.sysResolutionWidthField
            End Get
            Set
                Me.sysResolutionWidthField = value
            End Set
        End Property

        Public Property SysResolutionHeight() As Integer
            Get
                Return Me.sysResolutionHeightField
            End Get
            Set
                Me.sysResolutionHeightField = value
            End Set
        End Property
    End Class
End Namespace
