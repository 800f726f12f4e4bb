Imports System.Configuration
Imports System.ServiceModel

''' <summary>
''' Console host of the contribution-data service stand-in. The address comes from the first
''' command-line argument, else from appSetting Indirizzo (default
''' http://127.0.0.1:8733/CaratteristicheContributive); the data are the folders Dati and Collezioni
''' beside the exe. It runs until the process is ended.
''' </summary>
Public Module Program

    Public Const IndirizzoPredefinito As String = "http://127.0.0.1:8733/CaratteristicheContributive"

    ''' <summary>
    ''' Opens the service at the given loopback address; the caller closes the returned host.
    ''' </summary>
    Public Function Avvia(ByVal indirizzo As String) As ServiceHost
        Dim binding As New BasicHttpBinding()
        binding.MaxReceivedMessageSize = 64 * 1024 * 1024
        binding.ReaderQuotas.MaxArrayLength = 64 * 1024 * 1024
        binding.ReaderQuotas.MaxStringContentLength = 64 * 1024 * 1024
        Dim host As New ServiceHost(GetType(ServizioCaratteristicheContributive), New Uri(indirizzo))
        host.AddServiceEndpoint(GetType(UniEMensIndiv.WS_CC.ICaratteristicheContributive), binding, "")
        host.Open()
        Return host
    End Function

    Public Sub Main(ByVal args() As String)
        Dim indirizzo As String = If(args.Length > 0, args(0), ConfigurationManager.AppSettings("Indirizzo"))
        If String.IsNullOrEmpty(indirizzo) Then indirizzo = IndirizzoPredefinito
        Dim host As ServiceHost = Avvia(indirizzo)
        Console.WriteLine("Servizio caratteristiche contributive (stand-in) in ascolto su {0}, dati in {1}", indirizzo, ServizioCaratteristicheContributive.CartellaDati)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        host.Close()
    End Sub

End Module
