Namespace UsersService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserGroupSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Partial Public Class UserGroup
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The constructor takes the endpoint address from the application settings, so the target
        ''' server is set by configuration rather than in code.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.PeldeNor.PersonalDataPublisherHelper.My.MySettings.Default.TeamPublisherHelper_UsersService_UserGroup
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetUserCollectionFromSite", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserCollectionFromSite() As System.Xml.XmlNode
            ' The operation takes no parameters, so New Object(-1) {} passes an empty argument
            ' array. Invoke sends the wrapped literal request and returns the deserialized
            ' response parts.
            Dim results() As Object = Me.Invoke("GetUserCollectionFromSite", New Object(-1) {})
            ' The first response part is returned as a raw XML node, and callers must read the
            ' data out of its elements themselves.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
    End Class
End Namespace
