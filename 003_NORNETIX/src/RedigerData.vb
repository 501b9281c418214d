' Declares the fields of a designer-generated Windows Forms form: its group boxes, panels, check
' boxes, text boxes, calendars, combo boxes and buttons as WithEvents members, plus a few plain
' fields for ids, a string, a bitmap and copy tags that hold form state between events.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Random
Imports Renci.SshNet
Imports Newtonsoft.Json
Imports System.Deployment.Application
Imports System.Windows.Forms.DataVisualization.Charting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RedigerData
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control visible across the assembly, and WithEvents lets methods bind its
    ''' events with Handles clauses; assigning a new control to the field moves those bindings to
    ''' it.
    ''' </summary>
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Fast2 As System.Windows.Forms.CheckBox
    Friend WithEvents Timeloenned2 As System.Windows.Forms.CheckBox
    Friend WithEvents Filternavn2 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents PanelWR As System.Windows.Forms.Panel
    Friend WithEvents NyLinieRegler As System.Windows.Forms.Button
    Friend WithEvents CancelReglerDato As System.Windows.Forms.Button
    Friend WithEvents GemRegelerDato As System.Windows.Forms.Button
    Friend WithEvents CheckboxImport As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents Panelknap1 As System.Windows.Forms.Panel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGrupper As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label32 As Label
    Friend WithEvents ComboBoxGrupper2 As ComboBox
    Friend WithEvents Fast3 As CheckBox
    Friend WithEvents Timeloenned3 As CheckBox
    Friend WithEvents Filternavn3 As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents MonthCalendar2 As MonthCalendar
    Friend WithEvents PanelSTP As Panel
    Friend WithEvents NyLinieSTP As Button
    Friend WithEvents CancelSTP As Button
    Friend WithEvents GemSTP As Button
    Friend WithEvents ReSendPass As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Label34 As Label
    Friend WithEvents Emailexch As TextBox
    Friend WithEvents FatherID_tjek As TextBox
    Friend WithEvents CPR As Label
    Friend WithEvents TextBoxCPR As TextBox
    Friend WithEvents Tjnr As TextBox
    Friend WithEvents PerioderSD As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents DelestillingButton As Button
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Button8 As Button
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Label35 As Label
    Friend WithEvents btnPlustid As Button

    ''' <summary>
    ''' A class-level Dim is a Private field, so only this class sees it; as a String it stays
    ''' Nothing until something assigns it.
    ''' </summary>
    Dim constring As String

    Dim Maxrowalle As Integer
    ''' <summary>
    ''' These two are Public, so code outside the form can read or set them around showing it; an
    ''' Integer left unset reads as 0.
    ''' </summary>
    Public Id1 As Integer
    Public FatherID As Integer


    Dim Image As System.Drawing.Bitmap
    ''' <summary>
    ''' Declared without WithEvents, so Handles cannot bind its events and any wiring has to use
    ''' AddHandler.
    ''' </summary>
    Private _plustidPill As PillButton

    ''' <summary>
    ''' Private strings that stay Nothing until assigned, so any reader must allow for that before a
    ''' copy has been stored.
    ''' </summary>
    Dim CopyTag As String
    Dim CopyTagSTP As String

End Class
