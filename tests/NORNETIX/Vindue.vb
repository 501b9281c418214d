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
        CType(Ctl(m, "OK"), Button).PerformClick()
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
End Module
