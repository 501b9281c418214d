Imports System.ComponentModel

''' <summary>
''' A plan's settings as AdminPanel shows them in its PropertyGrid and writes back to [Plan]. Navn
''' and AktivPlan are read-only until AdminPanel unlocks them for a user who may create plans;
''' ClosedUgeplan is only shown and saved in the extended view (PropertyGridPlansClassEG).
''' </summary>
Public Class PropertyGridPlansClass
    <Category("Plan"), [ReadOnly](True)> Public Overridable Property Navn As String = ""
    <Category("Plan")> Public Property AfdKode As String = ""
    <Category("Plan"), [ReadOnly](True)> Public Property id As String = ""
    <Browsable(False)> Public Property Lnogle As String = ""
    <Category("Plan"), [ReadOnly](True)> Public Property AktivPlan As String = ""
    <Category("Ønskeplan")> Public Property WishPlanActive As Boolean
    <Category("Ønskeplan")> Public Property WishPlanCloseAfterDeadline As Boolean
    <Category("Ønskeplan")> Public Property FrihedAnsogning As Boolean
    <Category("Check ind")> Public Property CheckInCard As Boolean
    <Category("Check ind")> Public Property CheckInTimerShowPlanread As String = "5000"
    <Category("Plan")> Public Property FlereBrugerePaaPlanen As Boolean
    <Browsable(False)> Public Overridable Property ClosedUgeplan As Boolean
    <Category("Plan")> Public Property GAMS As Boolean
End Class

Public Class PropertyGridPlansClassEG
    Inherits PropertyGridPlansClass
    <Category("Plan"), [ReadOnly](False)> Public Overrides Property Navn As String = ""
    <Category("Plan"), Browsable(True)> Public Overrides Property ClosedUgeplan As Boolean
End Class
