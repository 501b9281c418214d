' Five SOAP operations are declared here, and each sends one request object and blocks until its
' matching response object returns. No XmlSerializerFormat is applied, so WCF's default data
' contract serializer formats these messages. The interface holds no state and requires no call
' order, and a proxy finds its endpoint through the ConfigurationName below.
Option Strict On
Option Explicit On


Namespace Gem_arbejdsplaner_HTML
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Gem_arbejdsplaner_HTML.Gem_arbejdsplanSoap")>  _
    Public Interface Gem_arbejdsplanSoap
        
        ''' <summary>
        ''' ICAL2Webserver2 and ICAL2Webserver are separate actions, as are the three
        ''' Gem_arbjdsplaner variants. The service tells them apart only by the Action string, so
        ''' each string must match the service exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ICAL2Webserver2", ReplyAction:="*")>  _
        Function ICAL2Webserver2(ByVal request As ICAL2Webserver2Request) As ICAL2Webserver2Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ICAL2Webserver", ReplyAction:="*")>  _
        Function ICAL2Webserver(ByVal request As ICAL2WebserverRequest) As ICAL2WebserverResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Gem_arbjdsplanerWithIdNew3", ReplyAction:="*")>  _
        Function Gem_arbjdsplanerWithIdNew3(ByVal request As Gem_arbjdsplanerWithIdNew3Request) As Gem_arbjdsplanerWithIdNew3Response
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Gem_arbjdsplaner", ReplyAction:="*")>  _
        Function Gem_arbjdsplaner(ByVal request As Gem_arbjdsplanerRequest) As Gem_arbjdsplanerResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Gem_arbjdsplanerWithId", ReplyAction:="*")>  _
        Function Gem_arbjdsplanerWithId(ByVal request As Gem_arbjdsplanerWithIdRequest) As Gem_arbjdsplanerWithIdResponse
    End Interface
    
End Namespace
