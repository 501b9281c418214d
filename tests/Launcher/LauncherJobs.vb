Imports System.Reflection
Imports System.Windows.Forms
Imports NorneTixLauncher

''' <summary>
''' Runs a job of the launcher inside an AppDomain of its own (see LauncherTests.Run), on its default Form1 as the
''' program uses it, and returns the texts of the message boxes it showed, closed as they appear, then the form's state.
''' </summary>
Public Class LauncherJobs
    Inherits MarshalByRefObject

    Private ReadOnly Shown As New List(Of String)
    Private WithEvents Closer As New Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            End If
        Next
    End Sub

    Private Function Launcher() As Form1
        Closer.Start()
        Dim f = NorneTixLauncher.My.MyProject.Forms.Form1
        f.Show()
        Return f
    End Function

    Private Function Result(f As Form1) As String()
        Closer.Stop()
        Shown.Add(If(f.IsDisposed, "closed", String.Join(",", f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Name)) & " / " & f.TabControl1.SelectedTab?.Name))
        Return Shown.ToArray
    End Function

    ''' <summary>Types user and password and logs in with Enter in the password field, or with the Login button.</summary>
    Public Function Login(user As String, password As String, withEnter As Boolean) As String()
        Dim f = Launcher()
        f.TextBox1.Text = user
        f.TextBox2.Text = password
        If withEnter Then
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.TextBox2, {New KeyEventArgs(Keys.Enter)})
        Else
            f.Login.PerformClick()
        End If
        Return Result(f)
    End Function

    ''' <summary>Opens the licence tab ("licens", no password), types the key and presses its OK button.</summary>
    Public Function Licence(key As String) As String()
        Dim f = Launcher()
        f.TextBox1.Text = "licens"
        f.TextBox2.Text = ""
        f.Login.PerformClick()
        f.IndtastLicensNogleText.Text = key
        f.Button1.PerformClick()
        Return Result(f)
    End Function

    ''' <summary>StartApp's update step, as StartApp calls it once the key's version and update folder are known.</summary>
    Public Function UpdateCitrix(version As String, folder As String) As String()
        Dim f = Launcher()
        NorneTixLauncher.Update.UpdateCitrix(version, folder)
        Return Result(f)
    End Function
End Class
