' Data contracts for the request bodies of the CountUsersWebServicesHTTPS service. Each class is
' serialized by DataContractSerializer in the namespace given on its attribute, with members
' written in their Order sequence. String members marked EmitDefaultValue False are left out of
' the message when they are Nothing. Integer members have no such flag, so they are always
' written, zero included. Each V2 class copies its base version's members and adds more: TestV2
' puts TopInst and Inst in front and moves every later position up by two, while InsertUsersV2
' appends Planner at the end.
Imports System.Runtime.Serialization

Namespace CountUsersWebServicesHTTPS

    ''' <summary>
    ''' Body of the Test operation: seventeen members in Order 0 through 16. Four of them (Aplan,
    ''' DatForm, Dat, Time) are Integer, and the rest are String.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class TestRequestBody

        ''' <summary>
        ''' EmitDefaultValue False means a Tjek left as Nothing produces no element at all. Any
        ''' other string value is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public Tjek As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public Lnogle As String

        ''' <summary>
        ''' Aplan has no EmitDefaultValue setting, so it is always serialized. A value of 0 is sent
        ''' as an explicit element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public Aplan As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)> _
        Public DatForm As Integer

        ''' <summary>
        ''' Dat and Time are plain integers. No date or time conversion happens in this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)> _
        Public Dat As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)> _
        Public Time As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
        Public FormName As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)> _
        Public LoadForm As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
        Public LoadNorm As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
        Public LoadWorkRules As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)> _
        Public LoadAvCount As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=11)> _
        Public AllLoad As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=12)> _
        Public Citrix As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)> _
        Public LogonUser As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=14)> _
        Public Version As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=15)> _
        Public Computer As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=16)> _
        Public WeekLoaded As String

        ''' <summary>
        ''' The serializer does not need this constructor, but it lets callers create an empty body
        ''' and set only the members they need.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Sets all seventeen members from arguments in the same order as their Order values.
        ''' </summary>
        Public Sub New(ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String)
            MyBase.New
            Me.Tjek = Tjek
            Me.Lnogle = Lnogle
            Me.Aplan = Aplan
            Me.DatForm = DatForm
            Me.Dat = Dat
            Me.Time = Time
            Me.FormName = FormName
            Me.LoadForm = LoadForm
            Me.LoadNorm = LoadNorm
            Me.LoadWorkRules = LoadWorkRules
            Me.LoadAvCount = LoadAvCount
            Me.AllLoad = AllLoad
            Me.Citrix = Citrix
            Me.LogonUser = LogonUser
            Me.Version = Version
            Me.Computer = Computer
            Me.WeekLoaded = WeekLoaded
        End Sub
    End Class

    ''' <summary>
    ''' TestV2 body: the Test members preceded by TopInst (Order 0) and Inst (Order 1). Tjek
    ''' therefore moves from Order 0 to 2, and WeekLoaded ends at 18.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class TestV2RequestBody

        ''' <summary>
        ''' A TopInst or Inst left as Nothing is omitted. The other members keep their positions,
        ''' because Order sets the sequence and not a fixed slot.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public TopInst As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public Inst As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public Tjek As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public Lnogle As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)> _
        Public Aplan As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)> _
        Public DatForm As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)> _
        Public Dat As Integer

        <System.Runtime.Serialization.DataMemberAttribute(Order:=7)> _
        Public Time As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
        Public FormName As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
        Public LoadForm As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)> _
        Public LoadNorm As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=11)> _
        Public LoadWorkRules As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=12)> _
        Public LoadAvCount As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)> _
        Public AllLoad As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=14)> _
        Public Citrix As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=15)> _
        Public LogonUser As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=16)> _
        Public Version As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=17)> _
        Public Computer As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=18)> _
        Public WeekLoaded As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Takes TopInst and Inst first, followed by the same arguments as the TestRequestBody
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal TopInst As String, ByVal Inst As String, ByVal Tjek As String, ByVal Lnogle As String, ByVal Aplan As Integer, ByVal DatForm As Integer, ByVal Dat As Integer, ByVal Time As Integer, ByVal FormName As String, ByVal LoadForm As String, ByVal LoadNorm As String, ByVal LoadWorkRules As String, ByVal LoadAvCount As String, ByVal AllLoad As String, ByVal Citrix As String, ByVal LogonUser As String, ByVal Version As String, ByVal Computer As String, ByVal WeekLoaded As String)
            MyBase.New
            Me.TopInst = TopInst
            Me.Inst = Inst
            Me.Tjek = Tjek
            Me.Lnogle = Lnogle
            Me.Aplan = Aplan
            Me.DatForm = DatForm
            Me.Dat = Dat
            Me.Time = Time
            Me.FormName = FormName
            Me.LoadForm = LoadForm
            Me.LoadNorm = LoadNorm
            Me.LoadWorkRules = LoadWorkRules
            Me.LoadAvCount = LoadAvCount
            Me.AllLoad = AllLoad
            Me.Citrix = Citrix
            Me.LogonUser = LogonUser
            Me.Version = Version
            Me.Computer = Computer
            Me.WeekLoaded = WeekLoaded
        End Sub
    End Class

    ''' <summary>
    ''' Body of InsertUsers: two strings, an integer count and a Users string, in Order 0 to 3.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class InsertUsersRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public Tjek As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public Licens As String

        ''' <summary>
        ''' NumberOfUsers is always sent, even when zero. The class does not compare it with the
        ''' contents of Users.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public NumberOfUsers As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public Users As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String)
            MyBase.New
            Me.Tjek = Tjek
            Me.Licens = Licens
            Me.NumberOfUsers = NumberOfUsers
            Me.Users = Users
        End Sub
    End Class

    ''' <summary>
    ''' InsertUsersV2 body: the InsertUsers members unchanged at Order 0 to 3, plus Planner at Order
    ''' 4. Because of this, the four shared members serialize the same way in both versions.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")> _
    Public Class InsertUsersV2RequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public Tjek As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public Licens As String

        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> _
        Public NumberOfUsers As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public Users As String

        ''' <summary>
        ''' Planner is appended last and omitted when it is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
        Public Planner As String

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Matches the InsertUsersRequestBody constructor with Planner added as the last argument.
        ''' </summary>
        Public Sub New(ByVal Tjek As String, ByVal Licens As String, ByVal NumberOfUsers As Integer, ByVal Users As String, ByVal Planner As String)
            MyBase.New
            Me.Tjek = Tjek
            Me.Licens = Licens
            Me.NumberOfUsers = NumberOfUsers
            Me.Users = Users
            Me.Planner = Planner
        End Sub
    End Class
End Namespace
