Imports System.Threading
Imports System.Windows.Forms

''' <summary>The waits of the tests that drive the program's windows: the message loop runs while they wait.</summary>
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
End Module
