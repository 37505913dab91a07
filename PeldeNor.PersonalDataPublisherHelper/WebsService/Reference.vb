Namespace WebsService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebsSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Partial Public Class Webs
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The endpoint address comes from a different settings entry than the user-group client
        ''' uses, so each proxy can point at its own address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.PeldeNor.PersonalDataPublisherHelper.My.MySettings.Default.TeamPublisherHelper_WebService_Webs
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetWebCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWebCollection() As System.Xml.XmlNode
            ' There are no parameters, so the argument array is empty. The first element of
            ' Invoke's result holds the reply's XML.
            Dim results() As Object = Me.Invoke("GetWebCollection", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' This call follows the same pattern as GetWebCollection and differs only in operation
        ''' name and SOAP action. The reply is handed back untyped, so the caller walks the XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetAllSubWebCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllSubWebCollection() As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetAllSubWebCollection", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetWeb", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWeb(ByVal webUrl As String) As System.Xml.XmlNode
            ' In the wrapped style, webUrl becomes the single child element of the request, named
            ' after the parameter. Renaming the parameter therefore changes what the service
            ' receives.
            Dim results() As Object = Me.Invoke("GetWeb", New Object() {webUrl})
            ' When the response carries no result part, CType of Nothing yields Nothing, so
            ' callers should test for it before reading nodes.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
    End Class
End Namespace
