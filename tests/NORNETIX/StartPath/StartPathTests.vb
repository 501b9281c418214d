Imports NORNETIX

' The shared helpers of the start path: yyyymmdd dates, times, the licence file's encryption and
' the plan cells' ids.
Public Class StartPathTests

    <Fact>
    Public Sub Dates_RoundTripThroughYyyymmdd()
        Dim d As New Date(2024, 5, 9)
        Assert.Equal("20240509", DatoHelper.datotodate(d))
        Assert.Equal("20240509", DatoHelper.datotodate(d.ToShortDateString))
        Assert.Equal(d, DatoHelper.datetodato("20240509", ""))
        Assert.Equal(d, DatoHelper.datetodato(20240509))
    End Sub

    <Fact>
    Public Sub Weeks_StartMondayAndCountByIso()
        Assert.Equal(53, DatoHelper.Date2Weeknumber(New Date(2021, 1, 1)))
        Assert.Equal(1, DatoHelper.Date2Weeknumber(New Date(2024, 12, 30)))
        Assert.Equal(19, DatoHelper.Date2Weeknumber(New Date(2024, 5, 9)))
        Assert.Equal(New Date(2024, 5, 6), DatoHelper.FindFirstDateInWeek(New Date(2024, 5, 12, 14, 0, 0)))
        Assert.Equal(6, DatoHelper.DagNrIugen(20240512))
    End Sub

    <Fact>
    Public Sub Times_AreShownAsHoursAndMinutes()
        Assert.Equal("08:00", DatoHelper.FormaterTid("800"))
        Assert.Equal("16:30", DatoHelper.FormaterTid("16:30"))
        Assert.Equal("33:00", DatoHelper.FormaterTid(3300))
        Assert.Equal("", DatoHelper.FormaterTid(""))
    End Sub

    <Fact>
    Public Sub LicenceText_RoundTripsEncrypted()
        Dim t As String = "L-1" & vbCrLf & "æøå" & Chr(255) & vbCrLf & "srv;Connect Timeout=66"
        Dim b As Byte() = TripleDES.Encrypt(t)
        Assert.NotEqual(System.Text.Encoding.UTF8.GetBytes(t), b)
        Assert.Equal(t, TripleDES.Decrypt(b))
        Assert.Equal(t, TripleDES.DecryptAES(TripleDES.EncryptAES(t)))
    End Sub

    <Fact>
    Public Sub WithoutLicenceFile_NoLicenceIsRead()
        Assert.False(File.Exists(DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix\Ln.cr"))
        ParameterGrouddata.Ln = "x"
        licensHent.lasfil()
        Assert.Equal("", ParameterGrouddata.Ln)
    End Sub

    <Fact>
    Public Sub PlanCell_GivesIdsAndTheirTexts()
        Dim cell As String = "[4](kursus)[9]08-16"
        Assert.Equal({"4", "9"}, All_Users.GetAllId1_fromCell(cell))
        Assert.Equal("(kursus)", DatoHelper.Get_text_after_userId1(cell, "4"))
        Assert.Equal("08-16", DatoHelper.Get_text_after_userId1(cell, "[9]", True))
        Assert.Equal("", DatoHelper.Get_text_after_userId1(cell, "5"))
    End Sub
End Class
