' Stand-in for the client (web reference) of the maker's tool web service; no operation of it is called.
Namespace MinetraToolService
    ''' <summary>
    ''' SOAP client of the tool service. Forms only create it and set Url and credentials.
    ''' </summary>
    <System.ComponentModel.DesignerCategory("code"),
     System.Web.Services.WebServiceBinding(Name:="Service1Soap", [Namespace]:="http://tempuri.org/")>
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    End Class
End Namespace
