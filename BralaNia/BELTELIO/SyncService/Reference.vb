' Calls a remote SOAP sync service through SoapHttpClientProtocol, exposing six operations:
' fetching jobs for an update object, fetching one or many sync jobs, resolving a user ID from
' name and password, and checking a user by credentials or by Guid. Each operation has a blocking
' form built on Invoke and a pair of Async overloads built on InvokeAsync. The Async calls share a
' lazily created completion callback per operation, which turns the base InvokeCompletedEventArgs
' into a typed event-args object and raises a public Completed event. The constructor reads the
' endpoint from application settings. The shadowed Url and UseDefaultCredentials properties share
' one flag so that default credentials the constructor switched on for a local endpoint are
' dropped again when the endpoint moves away. The classes after the client are XML-serializable
' data objects carried in requests and responses.
Option Strict On
Option Explicit On


Namespace BELTELIO.SyncService
    
    ''' <summary>
    ''' The binding name given here ties the SOAP operation attributes below to one binding.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SyncServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class SyncService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation. Each stays Nothing until the first Async call
        ''' for its operation creates it, and every later call reuses the same delegate.
        ''' </summary>
        Private GetJobs2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSyncJobOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSyncJobsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUserIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckUserAuthOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckUserIDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor itself because
        ''' the endpoint is local. Any assignment through the shadowed UseDefaultCredentials setter
        ''' makes it True, and the Url setter reads it to decide whether to undo the implicit
        ''' choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigning through the shadowed Url property runs its setter logic. Because the base Url
        ''' is still empty at that point, the setter's local check on the old value is false and
        ''' nothing is undone.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.BralaNia_BELTELIO_SyncService_SyncService
            ' For example, a settings endpoint with host localhost and port 8080 turns default
            ' credentials on and marks them implicit. Port 80 or any other host leaves the base
            ' default untouched and marks the setting explicit.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the assignment above: the shadowed setter just set the flag to
                ' True, and resetting it records that the choice was made implicitly here.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides, so this setter runs only when the object is reached through this
        ''' class's type. A reference typed as the base protocol class sets the URL without the
        ''' credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The check reads the old base URL, so it has to run before the new value is
                ' stored. For example, with the old host localhost on port 5000, the flag still
                ' False and a new value naming a remote host, default credentials are switched
                ' off. If the caller had set them explicitly, they stay as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the flag is not changed to True.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any caller assignment marks the setting as explicit, so a later Url change never
        ''' overrides it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callbacks below. Handlers get the results, any error, the
        ''' cancelled state and the caller's userState for the matching Async call.
        ''' </summary>
        Public Event GetJobs2Completed As GetJobs2CompletedEventHandler
        
        Public Event GetSyncJobCompleted As GetSyncJobCompletedEventHandler
        
        Public Event GetSyncJobsCompleted As GetSyncJobsCompletedEventHandler
        
        Public Event GetUserIDCompleted As GetUserIDCompletedEventHandler
        
        Public Event CheckUserAuthCompleted As CheckUserAuthCompletedEventHandler
        
        Public Event CheckUserIDCompleted As CheckUserIDCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped: the SOAP action and namespaces must match the service's
        ''' contract. Invoke finds this method's metadata by the name string, so renaming the method
        ''' without changing the string breaks the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetJobs2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetJobs2(ByVal obj As WebServiceUpdateObject) As clsVertretungsplan()
            ' Blocks until the response arrives. The returned array holds the response's return
            ' value at index 0, and a SOAP fault or transport failure surfaces as an exception
            ' from Invoke.
            Dim results() As Object = Me.Invoke("GetJobs2", New Object() {obj})
            ' Converts the boxed array to the typed result. Option Strict requires the explicit
            ' CType.
            Return CType(results(0),clsVertretungsplan())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion event cannot tell this call apart from
        ''' other calls that also pass Nothing.
        ''' </summary>
        Public Overloads Sub GetJobs2Async(ByVal obj As WebServiceUpdateObject)
            Me.GetJobs2Async(obj, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The result comes only through GetJobs2Completed, and userState is also
        ''' the key that CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub GetJobs2Async(ByVal obj As WebServiceUpdateObject, ByVal userState As Object)
            ' Creating the delegate only once avoids a new allocation on every call. All GetJobs2
            ' calls then share this single handler.
            If (Me.GetJobs2OperationCompleted Is Nothing) Then
                Me.GetJobs2OperationCompleted = AddressOf Me.OnGetJobs2OperationCompleted
            End If
            Me.InvokeAsync("GetJobs2", New Object() {obj}, Me.GetJobs2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Invoked through the SendOrPostCallback with the base InvokeCompletedEventArgs boxed as
        ''' Object. If no handler is attached, the result and any error are discarded without
        ''' notice.
        ''' </summary>
        Private Sub OnGetJobs2OperationCompleted(ByVal arg As Object)
            ' GetJobs2CompletedEvent is the backing delegate field that Visual Basic creates for
            ' the event. Testing it for Nothing skips building the event args when nobody listens.
            If (Not (Me.GetJobs2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetJobs2Completed(Me, New GetJobs2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request and response pattern as GetJobs2, with a request object in and a response
        ''' that wraps one SyncJob.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSyncJob", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSyncJob(ByVal obj As GetSyncJobRequest) As GetSyncJobResponse
            Dim results() As Object = Me.Invoke("GetSyncJob", New Object() {obj})
            ' The cast fails with an exception if the deserialized result is not a
            ' GetSyncJobResponse.
            Return CType(results(0),GetSyncJobResponse)
        End Function
        
        Public Overloads Sub GetSyncJobAsync(ByVal obj As GetSyncJobRequest)
            Me.GetSyncJobAsync(obj, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback setup as GetJobs2Async, keeping a separate delegate field for this
        ''' operation.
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
        ''' Returns a response holding an array of SyncJob rather than a single job.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSyncJobs", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSyncJobs(ByVal obj As GetSyncJobsRequest) As GetSyncJobsResponse
            Dim results() As Object = Me.Invoke("GetSyncJobs", New Object() {obj})
            Return CType(results(0),GetSyncJobsResponse)
        End Function
        
        Public Overloads Sub GetSyncJobsAsync(ByVal obj As GetSyncJobsRequest)
            Me.GetSyncJobsAsync(obj, Nothing)
        End Sub
        
        Public Overloads Sub GetSyncJobsAsync(ByVal obj As GetSyncJobsRequest, ByVal userState As Object)
            If (Me.GetSyncJobsOperationCompleted Is Nothing) Then
                Me.GetSyncJobsOperationCompleted = AddressOf Me.OnGetSyncJobsOperationCompleted
            End If
            Me.InvokeAsync("GetSyncJobs", New Object() {obj}, Me.GetSyncJobsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the raw completion into GetSyncJobsCompletedEventArgs, so handlers get the error,
        ''' cancelled and userState values unchanged.
        ''' </summary>
        Private Sub OnGetSyncJobsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSyncJobsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSyncJobsCompleted(Me, New GetSyncJobsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both strings are sent as separate wrapped parameters in the order given here, which must
        ''' match the service's parameter order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUserID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserID(ByVal sUserName As String, ByVal sPassword As String) As String
            Dim results() As Object = Me.Invoke("GetUserID", New Object() {sUserName, sPassword})
            ' The result arrives as a String, not a Guid. Callers that need a Guid must parse it
            ' themselves.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetUserIDAsync(ByVal sUserName As String, ByVal sPassword As String)
            Me.GetUserIDAsync(sUserName, sPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' Username and password are packed into the argument array in the same order as the
        ''' blocking call.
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
        ''' Returns the service's Boolean answer for the credential pair. A failed call throws
        ''' rather than returning False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckUserAuth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUserAuth(ByVal sUserName As String, ByVal sPassword As String) As Boolean
            Dim results() As Object = Me.Invoke("CheckUserAuth", New Object() {sUserName, sPassword})
            ' CType unboxes the Boolean from the result array.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckUserAuthAsync(ByVal sUserName As String, ByVal sPassword As String)
            Me.CheckUserAuthAsync(sUserName, sPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern, keeping its own callback field, so completions for this operation never
        ''' reach another operation's event.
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
        ''' Takes the user as a Guid, unlike the string-based checks above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckUserID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckUserID(ByVal guidUserID As System.Guid) As Boolean
            Dim results() As Object = Me.Invoke("CheckUserID", New Object() {guidUserID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckUserIDAsync(ByVal guidUserID As System.Guid)
            Me.CheckUserIDAsync(guidUserID, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Guid is boxed into the argument array. Each call passes its own userState through to
        ''' CheckUserIDCompleted.
        ''' </summary>
        Public Overloads Sub CheckUserIDAsync(ByVal guidUserID As System.Guid, ByVal userState As Object)
            If (Me.CheckUserIDOperationCompleted Is Nothing) Then
                Me.CheckUserIDOperationCompleted = AddressOf Me.OnCheckUserIDOperationCompleted
            End If
            Me.InvokeAsync("CheckUserID", New Object() {guidUserID}, Me.CheckUserIDOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CheckUserIDCompleted only when a handler is attached, as for the other
        ''' operations.
        ''' </summary>
        Private Sub OnCheckUserIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckUserIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckUserIDCompleted(Me, New CheckUserIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call registered under this userState. That call's completion
        ''' event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' The argument of GetJobs2, serialized as XML elements in the service namespace. Each public
    ''' read/write property becomes one element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class WebServiceUpdateObject
        
        Private appVersionField As String
        
        Private appNameField As String
        
        Private appPasswordField As String
        
        Private appLicenseField As String
        
        Private appCpuUsageField As String
        
        Private appMemoryField As String
        
        ''' <summary>
        ''' Date is a value type, so it is always serialized, even when never set.
        ''' </summary>
        Private appDateField As Date
        
        Private comMacAddressField As String
        
        Private comLocalHostnameField As String
        
        Private comLocalIpAddressField As String
        
        Private osFullNameField As String
        
        Private osPlatformField As String
        
        Private osVersionField As String
        
        ''' <summary>
        ''' The resolution values default to 0 when not assigned and are still sent.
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
    
    ''' <summary>
    ''' Response of GetSyncJobs. When the response carries no jobs element, Jobs stays Nothing
    ''' rather than an empty array, so callers must allow for Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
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
    ''' One sync job as the service describes it. Instances come only from GetSyncJobs and
    ''' GetSyncJob responses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SyncJob
        
        Private idField As System.Guid
        
        Private nameField As String
        
        Private fileMaskField As String
        
        ''' <summary>
        ''' Serialized as a nested list of string elements, and may be Nothing when absent from the
        ''' response.
        ''' </summary>
        Private fileHashsField() As String
        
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
    ''' Response of GetSyncJob, wrapping a single SyncJob that may be Nothing if the response omits
    ''' it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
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
End Namespace
