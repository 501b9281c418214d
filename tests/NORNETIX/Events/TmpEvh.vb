Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX
Public Class TmpEvhTests
    <Fact>
    Public Sub V3()
        Console.Error.WriteLine("RES " & String.Join(" / ", Udrul_AdminTests.Run(GetType(TmpEvhJobs), "V3")))
    End Sub
End Class
Public Class TmpEvhJobs
    Inherits MarshalByRefObject
    Public Function V3(k As String) As String()
        Dim Id1 = CInt(Udrul_AdminJobs.Sql(k, "INSERT INTO Bruger_a (Navn) VALUES ('Anne'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0))
        Udrul_AdminJobs.Sql(k, "INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Plan_Ansat) VALUES (@Lnogle, " & Id1 & ", " & Id1 & ", 'AB', 1, ',5|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M')")
        Dim r As New List(Of String)
        Dim Forms = GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim A As Object = Forms.GetType.GetProperty("AutoStart").GetValue(Forms)
        Try
            A.Plannr = 5
            A.Show()
            Application.DoEvents()
            Udrul_AdminJobs.Ctl(A, "DateTimePicker1").Value = New Date(2030, 1, 7)
            Udrul_AdminJobs.Ctl(A, "ButtonV3").PerformClick()
            Application.DoEvents()
            r.Add("cols=" & A.DGV.Columns.Count & " rows=" & A.DGV.Rows.Count)
            If A.DGV.Rows.Count > 0 Then r.Add(CStr(A.DGV.Rows(0).HeaderCell.Value))
        Catch ex As Exception
            r.Add(ex.ToString)
        End Try
        Return r.ToArray
    End Function
End Class
