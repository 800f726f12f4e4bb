Imports System

Namespace CCUniEMens
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/")>  _
Public Enum AziendaEsitoVerificaTrasmissibilita
    
    SI
    
    NO
End Enum

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/")>  _
Public Enum AziendaEnteAppartenenzaPeriodoEsitoVerificaTrasmissibilita
    
    SI
    
    NO
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrPosSportSpettCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrPosSportSpettCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub DDisplayCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.DDisplayCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub VerificaAnagraficaExINPDAPCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.VerificaAnagraficaExINPDAPCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendaCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendaCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendaHostCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendaHostCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendaNewCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendaNewCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendaHostNewCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendaHostNewCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub ListaUnitaOperativeCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.ListaUnitaOperativeCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub ListaUnitaOperativeHostCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.ListaUnitaOperativeHostCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrPosDMAGCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrPosDMAGCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendeHostCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendeHostCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendeCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendeCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendeNewCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendeNewCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387")> _
Public Delegate Sub CarContrAziendeHostNewCompletedEventHandler(ByVal sender As Object, ByVal e As UniEMensIndiv.CCUniEMens.CarContrAziendeHostNewCompletedEventArgs)

End Namespace

Namespace WS_CC
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute([Name]:="EsitoVerificaTrasmissibilita", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAPortService")> _
Public Enum EsitoVerificaTrasmissibilita
    
    <System.Runtime.Serialization.EnumMemberAttribute()> _
    SI
    
    <System.Runtime.Serialization.EnumMemberAttribute()> _
    NO
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute([Name]:="DownloadResult", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
Public Enum DownloadResult
    
    <System.Runtime.Serialization.EnumMemberAttribute()> _
    OK_UpToDate
    
    <System.Runtime.Serialization.EnumMemberAttribute()> _
    OK_FileDataReturned
    
    <System.Runtime.Serialization.EnumMemberAttribute()> _
    ERR_Retry
End Enum

End Namespace
