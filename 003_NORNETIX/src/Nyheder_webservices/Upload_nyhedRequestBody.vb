' Holds the eight values sent as the body of an Upload_nyhed request and fixes how the data
' contract serializer writes them into the message. The fields are public, so callers can either
' fill them one by one after the parameterless constructor or set them all through the full
' constructor.
Namespace Nyheder_webservices
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://tempuri.org/")>  _
    Public Class Upload_nyhedRequestBody
        
        ''' <summary>
        ''' Order sets element positions 0 to 7. Id11 does not set EmitDefaultValue, so it is always
        ''' written, even when it is 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public Id11 As Integer
        
        ''' <summary>
        ''' With EmitDefaultValue false, a string left as Nothing is left out of the message. For
        ''' example, Id11 = 5 with Overskrift = Nothing produces an Id11 element but no Overskrift
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Overskrift As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Nyhed As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Dato As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Licens As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public AfdBet As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Afsender As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Tilfoj As String
        
        ''' <summary>
        ''' Leaves Id11 at 0 and every string at Nothing, so only the fields set afterwards are
        ''' sent, apart from Id11.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name, in parameter order.
        ''' </summary>
        Public Sub New(ByVal Id11 As Integer, ByVal Overskrift As String, ByVal Nyhed As String, ByVal Dato As String, ByVal Licens As String, ByVal AfdBet As String, ByVal Afsender As String, ByVal Tilfoj As String)
            MyBase.New
            Me.Id11 = Id11
            Me.Overskrift = Overskrift
            Me.Nyhed = Nyhed
            Me.Dato = Dato
            Me.Licens = Licens
            Me.AfdBet = AfdBet
            Me.Afsender = Afsender
            Me.Tilfoj = Tilfoj
        End Sub
    End Class
End Namespace
