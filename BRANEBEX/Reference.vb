' Two SOAP-over-HTTP client classes call the same two remote operations at one fixed endpoint; the
' second class differs only in sending every request through an HTTP proxy. Each operation has a
' blocking method, plus a Begin/End pair in which the Begin call starts the request and the End
' call collects its result. Every method packs its arguments into an object array in declared
' order, hands it to the base protocol class, and casts the first element of the reply. CCEmens
' replies are deserialized into CarContrEMens, whose public fields map to XML elements of the
' service namespace, while CarContrAzienda replies come back as a DataSet.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' The binding name and namespace here tie the class to the service description.
''' DebuggerStepThrough makes the debugger step over these generated members instead of into them.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CCEMENSonlineSoap", [Namespace]:="http://www.inps.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CCEMENSonline
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Callers may reassign Url after construction to target another host before making any
        ' call.
        Me.Url = "http://www.inps.it/ws/ws_emenscc/ccemensonline.asmx"
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.inps.it/WS_EMENSCC/CCEMENSonline/CCEmens", RequestNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrEMens
        ' Invoke finds the calling method by this name and reads its SoapDocumentMethod attribute,
        ' so the string must match the method name. The array order must match the parameter
        ' order, because Wrapped style emits the arguments as child elements of one request
        ' element. SOAP faults surface as SoapException and transport failures as WebException.
        Dim results() As Object = Me.Invoke("CCEmens", New Object() {matricola, AnnoMeseGiorno})
        ' The return value is always element 0; if the reply element is absent, the cast yields
        ' Nothing rather than an empty record.
        Return CType(results(0),CarContrEMens)
    End Function
    
    '''<remarks/>
    Public Function BeginCCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Returns at once without waiting for the reply; the callback runs when the reply arrives,
        ' and asyncState is handed back through the IAsyncResult.
        Return Me.BeginInvoke("CCEmens", New Object() {matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndCCEmens(ByVal asyncResult As System.IAsyncResult) As CarContrEMens
        ' Blocks until the request finishes and rethrows any fault from the call, so EndCCEmens
        ' must be called even when only errors matter.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CarContrEMens)
    End Function
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.inps.it/WS_EMENSCC/CCEMENSonline/CarContrAzienda", RequestNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer) As System.Data.DataSet
        ' The reply carries the DataSet's schema together with its data, so the tables and columns
        ' come from the server and are not fixed by this code.
        Dim results() As Object = Me.Invoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno})
        Return CType(results(0),System.Data.DataSet)
    End Function
    
    '''<remarks/>
    Public Function BeginCarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndCarContrAzienda(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),System.Data.DataSet)
    End Function
End Class

'''<remarks/>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.inps.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CarContrEMens
    
    '''<remarks/>
    Public Matricola As String
    
    '''<remarks/>
    Public CSC As String
    
    '''<remarks/>
    Public StringaCA As String
    
    '''<remarks/>
    Public ISTAT As String
    
    '''<remarks/>
    Public TipoAccentramento As String
    
    '''<remarks/>
    Public Decorrenza As Date
    
    '''<remarks/>
    Public TipoCessazione As Short
End Class

'''<remarks/>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CCEMENSonlineSoap", [Namespace]:="http://www.inps.it/WS_EMENSCC/CCEMENSonline")>  _
Public Class CCEMENSonline_Int
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' The True argument bypasses the proxy for local addresses; any other host goes through
        ' the proxy.
        Dim urlProxy As New System.Net.WebProxy("http://netproxy.example:8080", True)
        ' Set before any call, so every request from this instance, synchronous or asynchronous,
        ' uses the proxy.
        Me.Proxy = urlProxy
        Me.Url = "http://www.inps.it/ws/ws_emenscc/ccemensonline.asmx"
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.inps.it/WS_EMENSCC/CCEMENSonline/CCEmens", RequestNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer) As CarContrEMens
        ' Identical in wire format to the unproxied class, so both classes return the same results
        ' for the same matricola and AnnoMeseGiorno.
        Dim results() As Object = Me.Invoke("CCEmens", New Object() {matricola, AnnoMeseGiorno})
        Return CType(results(0),CarContrEMens)
    End Function
    
    '''<remarks/>
    Public Function BeginCCEmens(ByVal matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CCEmens", New Object() {matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndCCEmens(ByVal asyncResult As System.IAsyncResult) As CarContrEMens
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),CarContrEMens)
    End Function
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.inps.it/WS_EMENSCC/CCEMENSonline/CarContrAzienda", RequestNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", ResponseNamespace:="http://www.inps.it/WS_EMENSCC/CCEMENSonline", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer) As System.Data.DataSet
        Dim results() As Object = Me.Invoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno})
        Return CType(results(0),System.Data.DataSet)
    End Function
    
    '''<remarks/>
    Public Function BeginCarContrAzienda(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CarContrAzienda", New Object() {Matricola, AnnoMeseGiorno}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndCarContrAzienda(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
        ' As with EndCCEmens, pass only an IAsyncResult obtained from BeginCarContrAzienda on this
        ' same instance.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),System.Data.DataSet)
    End Function
End Class
