' Defines a client for one remote operation that returns a list of contact records, along with the
' record type and the contract the client implements. Service1Client exposes the operation in two
' ways. The first is a raw Begin/End pair that forwards to Channel. The second is the event-based
' GetContactsAsync, which hands lazily created begin, end and completion delegates to
' ClientBase.InvokeAsync. InvokeAsync calls the begin delegate, then the end delegate when the
' reply arrives, and finally the completion callback, which wraps the outcome in
' GetContactsCompletedEventArgs and raises GetContactsCompleted. OpenAsync and CloseAsync follow
' the same three-delegate pattern for the connection's lifetime.
Imports System.ComponentModel
Imports System.Net
Imports System.ServiceModel
Imports System.Threading

Namespace ServiceReference1

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContactRecord", [Namespace]:="http://adventureworks.com")>  _
    Partial Public Class ContactRecord
        Inherits Object

        ''' <summary>
        ''' Backing store only; the DataMember attribute sits on the property, so the serializer
        ''' reads and writes this value through the property accessors.
        ''' </summary>
        Private EmailAddressField As String

        ''' <summary>
        ''' No Name or Order is given, so the element name is the property name and the members use
        ''' the serializer's default ordering, which is alphabetical.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmailAddress() As String
            Get
                Return Me.EmailAddressField
            End Get
            Set
                Me.EmailAddressField = value
            End Set
        End Property

        Private FirstNameField As String

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                Me.FirstNameField = value
            End Set
        End Property

        Private LastNameField As String

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                Me.LastNameField = value
            End Set
        End Property

        Private PhoneField As String

        ''' <summary>
        ''' Phone is the last member alphabetically, so it is read last.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Phone() As String
            Get
                Return Me.PhoneField
            End Get
            Set
                Me.PhoneField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The parameterless client constructor finds its endpoint by matching this ConfigurationName
    ''' against the contract named in the client configuration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReference1.Service1", [Namespace]:="http://adventureworks.com")>  _
    Public Interface Service1

        ''' <summary>
        ''' With AsyncPattern set, this Begin method and EndGetContacts below form a single
        ''' operation; the actions are declared here and the End method carries no attribute.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://adventureworks.com/Service1/GetContacts", ReplyAction:="http://adventureworks.com/Service1/GetContactsResponse")>  _
        Function BeginGetContacts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult

        ''' <summary>
        ''' Any fault or transport error from the call is thrown from this End call, not from Begin.
        ''' </summary>
        Function EndGetContacts(ByVal result As System.IAsyncResult) As System.Collections.Generic.List(Of ContactRecord)
    End Interface

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Class GetContactsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the array built by OnEndGetContacts; its element 0 is the contact list.
        ''' </summary>
        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As System.Collections.Generic.List(Of ContactRecord)
            Get
                ' Throws if the call failed or was cancelled, so callers must check Error before
                ' reading Result, as the page's completion handler does.
                Me.RaiseExceptionIfNecessary
                ' Index 0 matches the one-element array returned by OnEndGetContacts.
                Return CType(Me.results(0),System.Collections.Generic.List(Of ContactRecord))
            End Get
        End Property
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Class Service1Client
        Inherits System.ServiceModel.ClientBase(Of Service1)
        Implements Service1

        ''' <summary>
        ''' These delegate fields start as Nothing and are created on the first async call, then
        ''' reused by every later call of the same kind.
        ''' </summary>
        Private onBeginGetContactsDelegate As BeginOperationDelegate

        Private onEndGetContactsDelegate As EndOperationDelegate

        Private onGetContactsCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginOpenDelegate As BeginOperationDelegate

        Private onEndOpenDelegate As EndOperationDelegate

        Private onOpenCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginCloseDelegate As BeginOperationDelegate

        Private onEndCloseDelegate As EndOperationDelegate

        Private onCloseCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Uses the configured endpoint that matches the contract's ConfigurationName; MainPage
        ''' constructs the client this way.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        Public Property CookieContainer() As System.Net.CookieContainer
            Get
                ' GetProperty returns Nothing when the binding has no cookie-container element;
                ' the getter then returns Nothing, while the setter below throws instead.
                Dim cookieContainerManager As System.ServiceModel.Channels.IHttpCookieContainerManager = Me.InnerChannel.GetProperty(Of System.ServiceModel.Channels.IHttpCookieContainerManager)
                If (Not (cookieContainerManager) Is Nothing) Then
                    Return cookieContainerManager.CookieContainer
                Else
                    Return Nothing
                End If
            End Get
            Set
                Dim httpCookieContainerManager As System.ServiceModel.Channels.IHttpCookieContainerManager = Me.InnerChannel.GetProperty(Of System.ServiceModel.Channels.IHttpCookieContainerManager)
                If (Not (httpCookieContainerManager) Is Nothing) Then
                    httpCookieContainerManager.CookieContainer = value
                Else
                    Throw New System.InvalidOperationException("Unable to set the CookieContainer. Please make sure the binding contains an HttpCookieCon"& _ 
                            "tainerBindingElement.")
                End If
            End Set
        End Property

        '''<remarks/>
        Public Event GetContactsCompleted As System.EventHandler(Of GetContactsCompletedEventArgs)

        '''<remarks/>
        Public Event OpenCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)

        '''<remarks/>
        Public Event CloseCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetContacts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Service1.BeginGetContacts
            ' This is the raw asynchronous form, hidden from ordinary IntelliSense. The
            ' event-based GetContactsAsync reaches it through OnBeginGetContacts.
            Return MyBase.Channel.BeginGetContacts(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetContacts(ByVal result As System.IAsyncResult) As System.Collections.Generic.List(Of ContactRecord) Implements Service1.EndGetContacts
            Return MyBase.Channel.EndGetContacts(result)
        End Function

        Private Function OnBeginGetContacts(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The cast calls the interface method implemented above. inValues is ignored because
            ' the operation takes no arguments, and GetContactsAsync passes Nothing for it.
            Return CType(Me,Service1).BeginGetContacts(callback, asyncState)
        End Function

        Private Function OnEndGetContacts(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As System.Collections.Generic.List(Of ContactRecord) = CType(Me,Service1).EndGetContacts(result)
            ' Wraps the list so that InvokeAsync can carry it as the generic results array.
            Return New Object() {retVal}
        End Function

        Private Sub OnGetContactsCompleted(ByVal state As Object)
            ' GetContactsCompletedEvent is the delegate behind the event and is Nothing when no
            ' handler is attached; in that case no event arguments are built and the outcome is
            ' dropped.
            If (Not (Me.GetContactsCompletedEvent) Is Nothing) Then
                ' The state passed here is the InvokeAsyncCompletedEventArgs that ClientBase built
                ' from the end delegate's results or the exception it threw.
                Dim e As System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetContactsCompleted(Me, New GetContactsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetContactsAsync()
            ' A Nothing user state means that overlapping calls, such as repeated button clicks,
            ' cannot be told apart in the completion handler.
            Me.GetContactsAsync(Nothing)
        End Sub

        Public Overloads Sub GetContactsAsync(ByVal userState As Object)
            If (Me.onBeginGetContactsDelegate Is Nothing) Then
                Me.onBeginGetContactsDelegate = AddressOf Me.OnBeginGetContacts
            End If
            If (Me.onEndGetContactsDelegate Is Nothing) Then
                Me.onEndGetContactsDelegate = AddressOf Me.OnEndGetContacts
            End If
            If (Me.onGetContactsCompletedDelegate Is Nothing) Then
                Me.onGetContactsCompletedDelegate = AddressOf Me.OnGetContactsCompleted
            End If
            ' The order of arguments is begin, inputs (none), end, completion. The completion
            ' callback is a SendOrPostCallback, so it is posted back rather than run on the reply
            ' thread.
            MyBase.InvokeAsync(Me.onBeginGetContactsDelegate, Nothing, Me.onEndGetContactsDelegate, Me.onGetContactsCompletedDelegate, userState)
        End Sub

        Private Function OnBeginOpen(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginOpen(callback, asyncState)
        End Function

        Private Function OnEndOpen(ByVal result As System.IAsyncResult) As Object()
            ' EndOpen rethrows any open failure, which then reaches OpenCompleted as Error; there
            ' are no results, so Nothing is returned.
            CType(Me,System.ServiceModel.ICommunicationObject).EndOpen(result)
            Return Nothing
        End Function

        Private Sub OnOpenCompleted(ByVal state As Object)
            If (Not (Me.OpenCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs)
                ' The event arguments carry only the error, the cancelled flag and the user state,
                ' because open produces no values.
                RaiseEvent OpenCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub OpenAsync()
            Me.OpenAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Mirrors GetContactsAsync, but it drives the channel's open rather than a service call.
        ''' </summary>
        Public Overloads Sub OpenAsync(ByVal userState As Object)
            If (Me.onBeginOpenDelegate Is Nothing) Then
                Me.onBeginOpenDelegate = AddressOf Me.OnBeginOpen
            End If
            If (Me.onEndOpenDelegate Is Nothing) Then
                Me.onEndOpenDelegate = AddressOf Me.OnEndOpen
            End If
            If (Me.onOpenCompletedDelegate Is Nothing) Then
                Me.onOpenCompletedDelegate = AddressOf Me.OnOpenCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginOpenDelegate, Nothing, Me.onEndOpenDelegate, Me.onOpenCompletedDelegate, userState)
        End Sub

        Private Function OnBeginClose(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginClose(callback, asyncState)
        End Function

        Private Function OnEndClose(ByVal result As System.IAsyncResult) As Object()
            ' As with open, failures surface through EndClose, and the empty result is never read
            ' by OnCloseCompleted.
            CType(Me,System.ServiceModel.ICommunicationObject).EndClose(result)
            Return Nothing
        End Function

        Private Sub OnCloseCompleted(ByVal state As Object)
            If (Not (Me.CloseCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of Service1).InvokeAsyncCompletedEventArgs)
                RaiseEvent CloseCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub CloseAsync()
            Me.CloseAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Mirrors OpenAsync. CloseCompleted reports an error only through its event arguments.
        ''' </summary>
        Public Overloads Sub CloseAsync(ByVal userState As Object)
            If (Me.onBeginCloseDelegate Is Nothing) Then
                Me.onBeginCloseDelegate = AddressOf Me.OnBeginClose
            End If
            If (Me.onEndCloseDelegate Is Nothing) Then
                Me.onEndCloseDelegate = AddressOf Me.OnEndClose
            End If
            If (Me.onCloseCompletedDelegate Is Nothing) Then
                Me.onCloseCompletedDelegate = AddressOf Me.OnCloseCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginCloseDelegate, Nothing, Me.onEndCloseDelegate, Me.onCloseCompletedDelegate, userState)
        End Sub

        Protected Overrides Function CreateChannel() As Service1
            ' Replaces the channel ClientBase would otherwise create, so that Channel, used by
            ' BeginGetContacts and EndGetContacts above, is the nested class below.
            Return New Service1ClientChannel(Me)
        End Function

        ''' <summary>
        ''' Routes each contract method to ChannelBase.BeginInvoke or EndInvoke by operation name.
        ''' </summary>
        Private Class Service1ClientChannel
            Inherits ClientBase(Of Service1).ChannelBase(Of Service1)
            Implements Service1

            Public Sub New(ByVal client As System.ServiceModel.ClientBase(Of Service1))
                MyBase.New(client)
            End Sub

            Public Function BeginGetContacts(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements Service1.BeginGetContacts
                ' The array is zero-length because GetContacts has no parameters. The name
                ' "GetContacts" is the operation name, without the Begin prefix.
                Dim _args(-1) As Object
                Dim _result As System.IAsyncResult = Me.BeginInvoke("GetContacts", _args, callback, asyncState)
                Return _result
            End Function

            Public Function EndGetContacts(ByVal result As System.IAsyncResult) As System.Collections.Generic.List(Of ContactRecord) Implements Service1.EndGetContacts
                ' EndInvoke fills this array with out or ref values; the operation has none, so it
                ' stays empty.
                Dim _args(-1) As Object
                ' EndInvoke returns the reply as Object, and it is cast to the list type declared
                ' in the contract.
                Dim _result As System.Collections.Generic.List(Of ContactRecord) = CType(Me.EndInvoke("GetContacts", _args, result),System.Collections.Generic.List(Of ContactRecord))
                Return _result
            End Function
        End Class
    End Class
End Namespace
