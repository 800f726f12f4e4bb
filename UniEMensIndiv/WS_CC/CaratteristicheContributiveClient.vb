Namespace WS_CC
    
    ''' <summary>
    ''' Typed client of WS_CC.ICaratteristicheContributive over ClientBase. The callers build it with
    ''' the endpoint name held in appSetting BindingWCF (or BindingWCFDC); each operation goes
    ''' straight to the channel. An instance wraps one channel; once it faults it cannot be reused.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Class CaratteristicheContributiveClient
        Inherits System.ServiceModel.ClientBase(Of WS_CC.ICaratteristicheContributive)
        Implements WS_CC.ICaratteristicheContributive
        
        ''' <summary>
        ''' ClientBase looks up a client endpoint with this name in the configuration file and takes
        ''' its binding, address and contract from it. A name with no such endpoint makes the
        ''' constructor throw InvalidOperationException. Nothing is sent until the first operation
        ''' is called.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Function GetCaratteristicheContributivePosPA(ByVal input As CCPubblicoRequest) As CCPubblicoResponse Implements WS_CC.ICaratteristicheContributive.GetCaratteristicheContributivePosPA
            ' MyBase.Channel is the proxy that ClientBase creates on first use and then keeps for
            ' this instance. The call blocks until the reply arrives or the timeout expires. A
            ' service fault or a transport failure reaches the caller as an exception, not as a
            ' result.
            Return MyBase.Channel.GetCaratteristicheContributivePosPA(input)
        End Function
        
        Public Function GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveRequest) As GetCaratteristicheContributiveResponse Implements WS_CC.ICaratteristicheContributive.GetCaratteristicheContributiveList
            ' No operation here checks or catches anything: the argument goes to the channel as it
            ' is, and the reply comes back as the channel returns it.
            Return MyBase.Channel.GetCaratteristicheContributiveList(request)
        End Function
        
        Public Function GetCaratteristicheContributiveSingle(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetCaratteristicheContributiveResponse Implements WS_CC.ICaratteristicheContributive.GetCaratteristicheContributiveSingle
            Return MyBase.Channel.GetCaratteristicheContributiveSingle(Matricola, AnnoMeseGiorno, source)
        End Function
        
        Public Function GetUnitaOperative(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetUnitaOperativeResponse Implements WS_CC.ICaratteristicheContributive.GetUnitaOperative
            Return MyBase.Channel.GetUnitaOperative(Matricola, AnnoMeseGiorno, source)
        End Function
        
        Public Function CarContrPosSportSpett(ByVal ds As System.Data.DataSet) As System.Data.DataSet Implements WS_CC.ICaratteristicheContributive.CarContrPosSportSpett
            ' The DataSet is written to the message with its schema and read back from the reply.
            ' The returned DataSet is therefore built from the reply, not the object passed in.
            Return MyBase.Channel.CarContrPosSportSpett(ds)
        End Function
        
        Public Function VerificaAnagraficaExINPDAP(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult Implements WS_CC.ICaratteristicheContributive.VerificaAnagraficaExINPDAP
            ' This variant takes an array of Azienda, while VerificaAnagraficaExINPDAP2 takes an
            ' array of Azienda1. These are distinct types, so an array built for one cannot be
            ' passed to the other, although both return VerificaAnagraficaExINPDAPResult.
            Return MyBase.Channel.VerificaAnagraficaExINPDAP(aziende, descrizioneErroreValidazione)
        End Function
        
        Public Function VerificaAnagraficaExINPDAP2(ByVal ricostruzioneCarriera As String, ByVal aziende() As Azienda1, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult Implements WS_CC.ICaratteristicheContributive.VerificaAnagraficaExINPDAP2
            Return MyBase.Channel.VerificaAnagraficaExINPDAP2(ricostruzioneCarriera, aziende, descrizioneErroreValidazione)
        End Function
        
        ''' <summary>
        ''' TimeStampRichiesta is an out parameter: the service fills it.
        ''' </summary>
        Public Function CarContrPosDMAG(ByRef TimeStampRichiesta As Date, ByVal ds As System.Data.DataSet) As System.Data.DataSet Implements WS_CC.ICaratteristicheContributive.CarContrPosDMAG
            ' The argument stays ByRef all the way to the channel, so after the call the caller's
            ' variable holds what the service returned.
            Return MyBase.Channel.CarContrPosDMAG(TimeStampRichiesta, ds)
        End Function
        
        Public Function GetCaratteristicheContributive2(ByVal request As GetCaratteristicheContributiveRequest2) As GetCaratteristicheContributiveResponse2 Implements WS_CC.ICaratteristicheContributive.GetCaratteristicheContributive2
            Return MyBase.Channel.GetCaratteristicheContributive2(request)
        End Function
        
        Public Function IntegritaControlli(ByVal request As IntegritaControlliRequest) As IntegritaControlliResponse Implements WS_CC.ICaratteristicheContributive.IntegritaControlli
            Return MyBase.Channel.IntegritaControlli(request)
        End Function
        
        Public Function GetComponents(ByRef request As ComponentRequest) As ComponentResponse Implements WS_CC.ICaratteristicheContributive.GetComponents
            ' The request is ByRef because the Implements clause needs the same passing mode as
            ' the interface member it implements.
            Return MyBase.Channel.GetComponents(request)
        End Function
        
        Public Function GetControlli(ByVal collezione As String, ByVal existingFileCheckSum As String) As DownloadResponse Implements WS_CC.ICaratteristicheContributive.GetControlli
            Return MyBase.Channel.GetControlli(collezione, existingFileCheckSum)
        End Function
        
        Public Function GetNewsAvvisi(ByVal request As NewsAvvisiRequest) As NewsAvvisiResponse Implements WS_CC.ICaratteristicheContributive.GetNewsAvvisi
            Return MyBase.Channel.GetNewsAvvisi(request)
        End Function
    End Class
End Namespace
