Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' What the tests that drive the program's windows share: waits, in which the message loop runs, and the
''' reach into the windows and the database that the user's clicks and typing stand for.
''' </summary>
Public Module Vindue
    ''' <summary>Lets the windows work for ms milliseconds.</summary>
    Public Sub Vent(ms As Integer)
        Dim s = Stopwatch.StartNew
        While s.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Lets the windows work until Klar holds, at most 20 seconds.</summary>
    Public Sub Vent(Klar As Func(Of Boolean))
        Dim s = Stopwatch.StartNew
        Do Until Klar() OrElse s.ElapsedMilliseconds > 20000
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The text of a message box that Mono shows as a window of its own (MessageBoxForm).</summary>
    Public Function Beskedtekst(f As Form) As String
        Return CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>A control of a form, by the name of its designer property.</summary>
    Public Function Ctl(f As Object, Navn As String) As Object
        Return f.GetType.GetProperty(Navn, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>Raises a control's event as the user's click or drag does, through its On... method.</summary>
    Public Sub Hæv(c As Control, Navn As String, e As EventArgs)
        c.GetType.GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(c, {e})
    End Sub

    ''' <summary>Types Tekst into the grid's cell (column c, row r) as the user does, and lets the grid work ms milliseconds.</summary>
    Public Sub Skriv(g As DataGridView, c As Integer, r As Integer, Tekst As String, Optional ms As Integer = 500)
        g.CurrentCell = g(c, r)
        g.BeginEdit(True)
        g.EditingControl.Text = Tekst
        g.EndEdit()
        Vent(ms)
    End Sub

    ''' <summary>Picks a code in the code window as the user does, "code|from|to": a double-click on the code, the times typed, OK.</summary>
    Public Sub Kode(m As MTTKoder_indsat, Valg As String)
        Dim k = Valg.Split("|"c)
        Hæv(m.DGVkoder, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, m.DGVkoder.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Kode").Value) = k(0)).Index))
        m.MTTKoderRetteDGV.CurrentRow.Cells("Fra").Value = k(1)
        m.MTTKoderRetteDGV.CurrentRow.Cells("Til").Value = k(2)
        ' OK is the code window's own (Private), also where a window built on it (Vagtsedler_MTTKoder_indsat) is given.
        CType(GetType(MTTKoder_indsat).GetProperty("OK", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m), Button).PerformClick()
    End Sub

    ''' <summary>Points the program at the database Navn on the SQL Server stand-in, in place of the licence file's server.</summary>
    Public Sub Forbind(Navn As String)
        ParameterGrouddata.Serverstreng = "127.0.0.1,14330"
        ParameterGrouddata.Databasenavn = Navn
        ParameterGrouddata.Username = "nornetix"
        ParameterGrouddata.Password = "nornetix"
    End Sub

    ''' <summary>A query on the database the program is connected to.</summary>
    Public Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Using c As New SqlConnection(DatoHelper.conn("")), a As New SqlDataAdapter(q, c)
            a.SelectCommand.Parameters.AddRange(p)
            Dim t As New DataTable
            a.Fill(t)
            Return t
        End Using
    End Function

    ''' <summary>The menu item at the end of the path of item texts Sti, from the items m.</summary>
    Public Function Item(m As ToolStripItemCollection, ParamArray Sti() As String) As ToolStripMenuItem
        Dim i As ToolStripMenuItem = Nothing
        For Each s In Sti
            i = m.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = s)
            m = i.DropDownItems
        Next
        Return i
    End Function

    ''' <summary>The open window of that type, waited for up to 20 s (a busy machine opens it late).</summary>
    Public Function Aaben(Of T As Form)() As T
        Vent(Function() Application.OpenForms.OfType(Of T).Any)
        Return Application.OpenForms.OfType(Of T).FirstOrDefault
    End Function

    ''' <summary>
    ''' Answers Mono's file dialog, a form of its own whose field owner is the FileDialog: Fil typed as the file
    ''' name and its open or save button clicked. False for any other form.
    ''' </summary>
    Public Function Fildialog(f As Form, Fil As String) As Boolean
        Dim Felt = Function(o As Object, Navn As String) As Object
                       Dim t = o.GetType
                       While t IsNot Nothing
                           Dim x = t.GetField(Navn, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                           If x IsNot Nothing Then Return x.GetValue(o)
                           t = t.BaseType
                       End While
                       Return Nothing
                   End Function
        Dim d = Felt(f, "owner")
        If Not TypeOf d Is FileDialog Then Return False
        CType(Felt(d, "fileNameComboBox"), ComboBox).Text = Fil
        CType(Felt(d, "openSaveButton"), Button).PerformClick()
        Return True
    End Function

    ''' <summary>The sample department under the key Key in a new database named Navn and a Guid, with anne's password "hemmelig".</summary>
    Public Sub Eksempel(Navn As String, Key As String)
        Forbind(Navn & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("'DEMO01'", "'" & Key & "'"), Navn, Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = @Pass WHERE Id1 IN (SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'ANNE')", New SqlParameter("@Pass", Encoder.Encodetext("hemmelig")), New SqlParameter("@Lnogle", Key))
    End Sub

    ''' <summary>A user's log-in (anne unless Bruger names another, password "hemmelig") behind the licence, under the key the licence file gives: the department's load, the log-in, Nyheder.</summary>
    Public Sub LogInd(Key As String, Optional Bruger As String = "anne")
        ParameterGrouddata.Lokalnogle = Key
        Dim l = NORNETIX.My.MyProject.Forms.Loginform
        l.Afdeling_Load()
        l.Login(Bruger, "hemmelig", False)
        Vent(1500)
    End Sub
End Module

''' <summary>
''' The jobs of a class that one run in an AppDomain of its own clicks through in turn (JobRun): each job's result,
''' or the errors it ends in or raises on the window thread.
''' </summary>
Public MustInherit Class Jobkoersel
    Inherits MarshalByRefObject

    Protected ReadOnly Fejl As New List(Of String)

    ''' <summary>Runs a job and keeps its result, or the error it ends in.</summary>
    Protected Sub Koer(r As Dictionary(Of String, String()), Navn As String, Job As Func(Of String()))
        Fejl.Clear()
        Try
            r(Navn) = Job()
        Catch ex As Exception
            Fejl.Add(If(ex.InnerException, ex).Message)
        End Try
        Vent(300)
        If Fejl.Any Then r(Navn) = Fejl.Select(Function(x) "Fejl: " & x).ToArray
    End Sub
End Class

''' <summary>The run of the jobs T ("Alle", under a random key), shared by the tests of a class.</summary>
Public Class JobRun(Of T As Jobkoersel)
    Public ReadOnly Results As Dictionary(Of String, String())

    Public Sub New()
        StandIn.SqlServer()
        StandIn.Soap()
        Results = CType(StandIn.InDomain(GetType(T), "NorneTix.exe.config", "Alle", "T" & Guid.NewGuid.ToString("N")), Dictionary(Of String, String()))
    End Sub

    Public Function Job(Navn As String) As String()
        Return If(Results.ContainsKey(Navn), Results(Navn), {"not run"})
    End Function
End Class
