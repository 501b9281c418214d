' Declares a WCF contract for fetching manuals and update lists, where most operations return a
' System.Data.DataSet. Because every operation uses XmlSerializer formatting, each DataSet is read
' through its own IXmlSerializable support, with schema and data carried in the reply. NewUpdates
' returns a single String instead.
Option Strict On
Option Explicit On


Namespace Updates
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="Updates.UpdatesSoap")>  _
    Public Interface UpdatesSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetManualWish", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetManualWish(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetManualNorneTix", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetManualNorneTix(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetManualNorneTixClosedUgeplan", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetManualNorneTixClosedUgeplan(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetManualUsersNorneTix", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetManualUsersNorneTix(ByVal FileVersion As String, ByVal Str As String) As System.Data.DataSet
        
        ''' <summary>
        ''' GetUpdates takes both Version and FromVersion, while GetAllUpdates takes only Version.
        ''' All of its arguments are strings, so the caller must format version values consistently
        ''' with the server.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetUpdates", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUpdates(ByVal Version As String, ByVal FromVersion As String, ByVal Str As String, ByVal Set1 As String, ByVal VisesFor As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetAllUpdates", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetAllUpdates(ByVal Version As String, ByVal Str As String, ByVal VisesFor As String) As System.Data.DataSet
        
        ''' <summary>
        ''' GetId1Update is the only operation here that selects by an Integer Id1.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetId1Update", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetId1Update(ByVal Id1 As Integer, ByVal Str As String, ByVal VisesFor As String) As System.Data.DataSet
        
        ''' <summary>
        ''' Dato is a Date, which XmlSerializer writes as an xs:dateTime value. NewUpdates returns a
        ''' String rather than a DataSet.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NewUpdates", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NewUpdates(ByVal Version As String, ByVal Dato As Date, ByVal VisesFor As String) As String
        
    End Interface
    
End Namespace
