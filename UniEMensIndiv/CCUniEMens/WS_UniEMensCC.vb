' Client proxy for a SOAP web service whose endpoint address is read from application settings. It
' exposes each remote operation both as a blocking call and as an event-based asynchronous call. A
' blocking method passes its arguments to the base class Invoke, which sends a document/literal
' wrapped request and returns the response values in an object array whose first slot holds the
' return value. An Async method caches a completion callback on first use and starts InvokeAsync
' with it. That callback wraps the base results in an operation-specific event-args object and
' raises the matching Completed event when a handler is attached. The shadowed Url and
' UseDefaultCredentials properties share one flag, so default credentials switched on for a
' localhost endpoint are switched off when the address moves elsewhere, unless the caller set the
' credentials setting.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CCUniEMens
    
    ''' <summary>
    ''' The binding name and namespace here, and the action and namespaces in each method attribute,
    ''' must match what the service publishes, or the server will not recognize the requests.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WS_UniEMensCCSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class WS_UniEMensCC
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation has one cached completion delegate. It is created by the first call to
        ''' that operation's Async method and then reused for every later call on this instance.
        ''' </summary>
        Private CarContrAziendaHostOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendaHostNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerificaAnagraficaExINPDAPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendaNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DDisplayOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendeNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendeHostOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrPosSportSpettOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrAziendeHostNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CarContrPosDMAGOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListaUnitaOperativeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ListaUnitaOperativeHostOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller or the constructor has chosen the UseDefaultCredentials value for a
        ''' non-local endpoint. While it stays False, the Url setter may clear default credentials
        ''' on its own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter below, not straight to the
            ' base property, so the credential rule there applies even during construction.
            Me.Url = My.MySettings.Default.WA_UniEMensIndiv_CCUniEMens_WS_UniEMensCC
            ' Only an endpoint on localhost with a port of 1024 or higher counts as local, as
            ' decided by IsLocalFileSystemWebService.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing property also sets the flag to True as a side
                ' effect, which is why the next line has to run after this one.
                Me.UseDefaultCredentials = true
                ' Resetting the flag marks the credentials as automatic rather than chosen. This
                ' lets a later Url change to a remote host switch them back off. Swapping this
                ' line with the one above would leave the flag True and keep default credentials
                ' on for remote hosts.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting address the credential setting is treated as already
                ' decided, so the Url setter never touches it afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this property is Shadows, code that reaches the proxy through a
        ''' SoapHttpClientProtocol-typed reference calls the base Url directly and skips the
        ''' credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing to MyBase instead of Me keeps the flag False, so this automatic
                    ' change is not mistaken for a choice made by the caller.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the comparison, because that comparison
                ' needs both the old value and the new one.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows has the same effect as on Url: only assignments made through this class's type
        ''' record that the caller chose the value.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once set, the flag stops the Url setter from ever overriding the caller's choice
                ' for the rest of this instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from the matching private OnXOperationCompleted callback,
        ''' and only after an XAsync call on this instance. The base class posts that callback
        ''' through the synchronization context captured when the call started.
        ''' </summary>
        Public Event CarContrAziendaHostCompleted As CarContrAziendaHostCompletedEventHandler
        
        Public Event CarContrAziendaHostNewCompleted As CarContrAziendaHostNewCompletedEventHandler
        
        Public Event VerificaAnagraficaExINPDAPCompleted As VerificaAnagraficaExINPDAPCompletedEventHandler
        
        Public Event CarContrAziendaCompleted As CarContrAziendaCompletedEventHandler
        
        Public Event CarContrAziendaNewCompleted As CarContrAziendaNewCompletedEventHandler
        
        Public Event DDisplayCompleted As DDisplayCompletedEventHandler
        
        Public Event CarContrAziendeCompleted As CarContrAziendeCompletedEventHandler
        
        Public Event CarContrAziendeNewCompleted As CarContrAziendeNewCompletedEventHandler
        
        Public Event CarContrAziendeHostCompleted As CarContrAziendeHostCompletedEventHandler
        
        Public Event CarContrPosSportSpettCompleted As CarContrPosSportSpettCompletedEventHandler
        
        Public Event CarContrAziendeHostNewCompleted As CarContrAziendeHostNewCompletedEventHandler
        
        Public Event CarContrPosDMAGCompleted As CarContrPosDMAGCompletedEventHandler
        
        Public Event ListaUnitaOperativeCompleted As ListaUnitaOperativeCompletedEventHandler
        
        Public Event ListaUnitaOperativeHostCompleted As ListaUnitaOperativeHostCompletedEventHandler
        
        ''' <summary>
        ''' Wrapped parameter style puts the parameters inside an element named after the operation,
        ''' and each parameter's name becomes a child element name. Renaming matricola or
        ''' AnnoMeseGiorno would change the XML that is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendaHost", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendaHost(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrUniEMens
            ' Invoke serializes the arguments in array order, sends the request, and blocks until
            ' the response arrives. A SOAP fault from the server is thrown here as a SoapException
            ' instead of being returned.
            Dim results() As Object = Me.Invoke("CarContrAziendaHost", New Object() {matricola, AnnoMeseGiorno})
            ' Slot 0 of the array always holds the method's return value. A cast failure here
            ' would mean the response did not match the declared return type.
            Return CType(results(0),CarContrUniEMens)
        End Function
        
        ''' <summary>
        ''' The overload without userState passes Nothing, so calls started this way cannot be told
        ''' apart when cancelling or when the completion arrives.
        ''' </summary>
        Public Overloads Sub CarContrAziendaHostAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.CarContrAziendaHostAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        Public Overloads Sub CarContrAziendaHostAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            ' The delegate is created only the first time, and every later call reuses the same
            ' cached instance.
            If (Me.CarContrAziendaHostOperationCompleted Is Nothing) Then
                Me.CarContrAziendaHostOperationCompleted = AddressOf Me.OnCarContrAziendaHostOperationCompleted
            End If
            ' InvokeAsync returns right away. The base class rejects a second pending call that
            ' uses the same userState, so give overlapping calls distinct state objects.
            Me.InvokeAsync("CarContrAziendaHost", New Object() {matricola, AnnoMeseGiorno}, Me.CarContrAziendaHostOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for CarContrAziendaHostAsync. It receives the base class's
        ''' InvokeCompletedEventArgs as a plain Object.
        ''' </summary>
        Private Sub OnCarContrAziendaHostOperationCompleted(ByVal arg As Object)
            ' CarContrAziendaHostCompletedEvent is the hidden delegate field that Visual Basic
            ' creates for the event. When it is Nothing, no one has subscribed and the result is
            ' dropped.
            If (Not (Me.CarContrAziendaHostCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. A failed or
                ' cancelled call still raises the event, and the failure or cancellation shows up
                ' in the arguments rather than as an exception here.
                RaiseEvent CarContrAziendaHostCompleted(Me, New CarContrAziendaHostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same request parameters as CarContrAziendaHost, but the response is
        ''' deserialized into CarContrUniEMensNew.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendaHostNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendaHostNew(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrUniEMensNew
            Dim results() As Object = Me.Invoke("CarContrAziendaHostNew", New Object() {matricola, AnnoMeseGiorno})
            Return CType(results(0),CarContrUniEMensNew)
        End Function
        
        Public Overloads Sub CarContrAziendaHostNewAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.CarContrAziendaHostNewAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        ''' <summary>
        ''' Works like CarContrAziendaHostAsync but with its own cached callback and its own
        ''' completion event.
        ''' </summary>
        Public Overloads Sub CarContrAziendaHostNewAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            If (Me.CarContrAziendaHostNewOperationCompleted Is Nothing) Then
                Me.CarContrAziendaHostNewOperationCompleted = AddressOf Me.OnCarContrAziendaHostNewOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziendaHostNew", New Object() {matricola, AnnoMeseGiorno}, Me.CarContrAziendaHostNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendaHostNewOperationCompleted(ByVal arg As Object)
            ' Nothing is raised unless a handler is attached to CarContrAziendaHostNewCompleted.
            If (Not (Me.CarContrAziendaHostNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendaHostNewCompleted(Me, New CarContrAziendaHostNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result element is unqualified, because its namespace is set to empty by the
        ''' XmlElement attribute on the return type. Both ByRef parameters travel in the request and
        ''' come back in the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerificaAnagraficaExINPDAP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerificaAnagraficaExINPDAP(ByRef aziende() As Azienda, ByRef descrizioneErroreValidazione As String) As <System.Xml.Serialization.XmlElementAttribute([Namespace]:="")> VerificaAnagraficaExINPDAPResult
            ' Both parameters are sent in this order, including the current value of
            ' descrizioneErroreValidazione.
            Dim results() As Object = Me.Invoke("VerificaAnagraficaExINPDAP", New Object() {aziende, descrizioneErroreValidazione})
            ' Out values follow the return value in declaration order: slot 1 replaces the
            ' caller's aziende array with the array returned by the server, not the one that was
            ' sent.
            aziende = CType(results(1),Azienda())
            ' Slot 2 overwrites the caller's string with the value returned by the server.
            descrizioneErroreValidazione = CType(results(2),String)
            Return CType(results(0),VerificaAnagraficaExINPDAPResult)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking method, these parameters are ByVal. The caller's variables are never
        ''' updated, and returned values reach the caller only through the completion event.
        ''' </summary>
        Public Overloads Sub VerificaAnagraficaExINPDAPAsync(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String)
            Me.VerificaAnagraficaExINPDAPAsync(aziende, descrizioneErroreValidazione, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same callback caching and userState rules as the other Async methods.
        ''' </summary>
        Public Overloads Sub VerificaAnagraficaExINPDAPAsync(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String, ByVal userState As Object)
            If (Me.VerificaAnagraficaExINPDAPOperationCompleted Is Nothing) Then
                Me.VerificaAnagraficaExINPDAPOperationCompleted = AddressOf Me.OnVerificaAnagraficaExINPDAPOperationCompleted
            End If
            Me.InvokeAsync("VerificaAnagraficaExINPDAP", New Object() {aziende, descrizioneErroreValidazione}, Me.VerificaAnagraficaExINPDAPOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerificaAnagraficaExINPDAPOperationCompleted(ByVal arg As Object)
            ' Only raised when a handler is attached, as with the other completion callbacks.
            If (Not (Me.VerificaAnagraficaExINPDAPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VerificaAnagraficaExINPDAPCompleted(Me, New VerificaAnagraficaExINPDAPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters as CarContrAziendaHost and the same result type, CarContrUniEMens, but a
        ''' separate remote operation with its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAzienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAzienda(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrUniEMens
            ' Arguments go in the same order as the wrapped parameter elements: matricola first,
            ' then AnnoMeseGiorno.
            Dim results() As Object = Me.Invoke("CarContrAzienda", New Object() {matricola, AnnoMeseGiorno})
            Return CType(results(0),CarContrUniEMens)
        End Function
        
        Public Overloads Sub CarContrAziendaAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.CarContrAziendaAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call and returns right away; the result arrives through
        ''' CarContrAziendaCompleted.
        ''' </summary>
        Public Overloads Sub CarContrAziendaAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            If (Me.CarContrAziendaOperationCompleted Is Nothing) Then
                Me.CarContrAziendaOperationCompleted = AddressOf Me.OnCarContrAziendaOperationCompleted
            End If
            Me.InvokeAsync("CarContrAzienda", New Object() {matricola, AnnoMeseGiorno}, Me.CarContrAziendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendaOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendaCompleted(Me, New CarContrAziendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters as CarContrAzienda, returning CarContrUniEMensNew.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendaNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendaNew(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrUniEMensNew
            Dim results() As Object = Me.Invoke("CarContrAziendaNew", New Object() {matricola, AnnoMeseGiorno})
            Return CType(results(0),CarContrUniEMensNew)
        End Function
        
        Public Overloads Sub CarContrAziendaNewAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.CarContrAziendaNewAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each call caches the callback the first time and then starts InvokeAsync with the
        ''' caller's userState.
        ''' </summary>
        Public Overloads Sub CarContrAziendaNewAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            If (Me.CarContrAziendaNewOperationCompleted Is Nothing) Then
                Me.CarContrAziendaNewOperationCompleted = AddressOf Me.OnCarContrAziendaNewOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziendaNew", New Object() {matricola, AnnoMeseGiorno}, Me.CarContrAziendaNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendaNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendaNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendaNewCompleted(Me, New CarContrAziendaNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a single string and returns the string found in slot 0 of the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DDisplay", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DDisplay(ByVal s As String) As String
            Dim results() As Object = Me.Invoke("DDisplay", New Object() {s})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DDisplayAsync(ByVal s As String)
            Me.DDisplayAsync(s, Nothing)
        End Sub
        
        ''' <summary>
        ''' With no handler attached to DDisplayCompleted, the call still runs, but its result is
        ''' dropped.
        ''' </summary>
        Public Overloads Sub DDisplayAsync(ByVal s As String, ByVal userState As Object)
            If (Me.DDisplayOperationCompleted Is Nothing) Then
                Me.DDisplayOperationCompleted = AddressOf Me.OnDDisplayOperationCompleted
            End If
            Me.InvokeAsync("DDisplay", New Object() {s}, Me.DDisplayOperationCompleted, userState)
        End Sub
        
        Private Sub OnDDisplayOperationCompleted(ByVal arg As Object)
            If (Not (Me.DDisplayCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DDisplayCompleted(Me, New DDisplayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Operation that takes a DataSet and returns one. The returned DataSet is a new object
        ''' built from the response, so changes made on the server never appear in the DataSet that
        ''' was passed in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziende", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziende(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            ' The DataSet travels as the single wrapped parameter named ds.
            Dim results() As Object = Me.Invoke("CarContrAziende", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrAziendeAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrAziendeAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives later through CarContrAziendeCompleted, tagged with the userState
        ''' given here.
        ''' </summary>
        Public Overloads Sub CarContrAziendeAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrAziendeOperationCompleted Is Nothing) Then
                Me.CarContrAziendeOperationCompleted = AddressOf Me.OnCarContrAziendeOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziende", New Object() {ds}, Me.CarContrAziendeOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendeOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendeCompleted(Me, New CarContrAziendeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes and returns a DataSet in the same way as CarContrAziende, but under a different
        ''' SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendeNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendeNew(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CarContrAziendeNew", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrAziendeNewAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrAziendeNewAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached the first time and the call is started right away.
        ''' </summary>
        Public Overloads Sub CarContrAziendeNewAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrAziendeNewOperationCompleted Is Nothing) Then
                Me.CarContrAziendeNewOperationCompleted = AddressOf Me.OnCarContrAziendeNewOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziendeNew", New Object() {ds}, Me.CarContrAziendeNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendeNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendeNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendeNewCompleted(Me, New CarContrAziendeNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another DataSet-in, DataSet-out operation, sent under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendeHost", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendeHost(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CarContrAziendeHost", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrAziendeHostAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrAziendeHostAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through CarContrAziendeHostCompleted.
        ''' </summary>
        Public Overloads Sub CarContrAziendeHostAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrAziendeHostOperationCompleted Is Nothing) Then
                Me.CarContrAziendeHostOperationCompleted = AddressOf Me.OnCarContrAziendeHostOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziendeHost", New Object() {ds}, Me.CarContrAziendeHostOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendeHostOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendeHostCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendeHostCompleted(Me, New CarContrAziendeHostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DataSet-in, DataSet-out operation under its own SOAP action; the result is a new DataSet
        ''' read from the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrPosSportSpett", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrPosSportSpett(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CarContrPosSportSpett", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrPosSportSpettAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrPosSportSpettAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through CarContrPosSportSpettCompleted.
        ''' </summary>
        Public Overloads Sub CarContrPosSportSpettAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrPosSportSpettOperationCompleted Is Nothing) Then
                Me.CarContrPosSportSpettOperationCompleted = AddressOf Me.OnCarContrPosSportSpettOperationCompleted
            End If
            Me.InvokeAsync("CarContrPosSportSpett", New Object() {ds}, Me.CarContrPosSportSpettOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrPosSportSpettOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrPosSportSpettCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrPosSportSpettCompleted(Me, New CarContrPosSportSpettCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DataSet-in, DataSet-out operation under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrAziendeHostNew", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrAziendeHostNew(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CarContrAziendeHostNew", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrAziendeHostNewAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrAziendeHostNewAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through CarContrAziendeHostNewCompleted.
        ''' </summary>
        Public Overloads Sub CarContrAziendeHostNewAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrAziendeHostNewOperationCompleted Is Nothing) Then
                Me.CarContrAziendeHostNewOperationCompleted = AddressOf Me.OnCarContrAziendeHostNewOperationCompleted
            End If
            Me.InvokeAsync("CarContrAziendeHostNew", New Object() {ds}, Me.CarContrAziendeHostNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrAziendeHostNewOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrAziendeHostNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrAziendeHostNewCompleted(Me, New CarContrAziendeHostNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DataSet-in, DataSet-out operation under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CarContrPosDMAG", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CarContrPosDMAG(ByVal ds As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("CarContrPosDMAG", New Object() {ds})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub CarContrPosDMAGAsync(ByVal ds As System.Data.DataSet)
            Me.CarContrPosDMAGAsync(ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through CarContrPosDMAGCompleted.
        ''' </summary>
        Public Overloads Sub CarContrPosDMAGAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CarContrPosDMAGOperationCompleted Is Nothing) Then
                Me.CarContrPosDMAGOperationCompleted = AddressOf Me.OnCarContrPosDMAGOperationCompleted
            End If
            Me.InvokeAsync("CarContrPosDMAG", New Object() {ds}, Me.CarContrPosDMAGOperationCompleted, userState)
        End Sub
        
        Private Sub OnCarContrPosDMAGOperationCompleted(ByVal arg As Object)
            If (Not (Me.CarContrPosDMAGCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CarContrPosDMAGCompleted(Me, New CarContrPosDMAGCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same two scalar parameters as CarContrAzienda but returns a DataSet instead of
        ''' a typed object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListaUnitaOperative", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListaUnitaOperative(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ListaUnitaOperative", New Object() {matricola, AnnoMeseGiorno})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ListaUnitaOperativeAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.ListaUnitaOperativeAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through ListaUnitaOperativeCompleted.
        ''' </summary>
        Public Overloads Sub ListaUnitaOperativeAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            If (Me.ListaUnitaOperativeOperationCompleted Is Nothing) Then
                Me.ListaUnitaOperativeOperationCompleted = AddressOf Me.OnListaUnitaOperativeOperationCompleted
            End If
            Me.InvokeAsync("ListaUnitaOperative", New Object() {matricola, AnnoMeseGiorno}, Me.ListaUnitaOperativeOperationCompleted, userState)
        End Sub
        
        Private Sub OnListaUnitaOperativeOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListaUnitaOperativeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListaUnitaOperativeCompleted(Me, New ListaUnitaOperativeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters and DataSet result as ListaUnitaOperative, but under a separate SOAP
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListaUnitaOperativeHost", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListaUnitaOperativeHost(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ListaUnitaOperativeHost", New Object() {matricola, AnnoMeseGiorno})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ListaUnitaOperativeHostAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer)
            Me.ListaUnitaOperativeHostAsync(matricola, AnnoMeseGiorno, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result arrives through ListaUnitaOperativeHostCompleted.
        ''' </summary>
        Public Overloads Sub ListaUnitaOperativeHostAsync(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal userState As Object)
            If (Me.ListaUnitaOperativeHostOperationCompleted Is Nothing) Then
                Me.ListaUnitaOperativeHostOperationCompleted = AddressOf Me.OnListaUnitaOperativeHostOperationCompleted
            End If
            Me.InvokeAsync("ListaUnitaOperativeHost", New Object() {matricola, AnnoMeseGiorno}, Me.ListaUnitaOperativeHostOperationCompleted, userState)
        End Sub
        
        Private Sub OnListaUnitaOperativeHostOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListaUnitaOperativeHostCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListaUnitaOperativeHostCompleted(Me, New ListaUnitaOperativeHostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight to the base class, which cancels the pending call started with this same
        ''' userState object. Its Completed event is then raised with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address counts as a local endpoint for the credential rule. It
        ''' returns True only when the host is localhost, compared without regard to case, and the
        ''' port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address is treated as not local, so the Uri constructor is never reached
            ' with Nothing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw here, and that
            ' exception reaches whoever set Url or created the proxy.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
