''' <summary>
''' Housekeeping for the pages the program writes to show documents and news threads.
''' </summary>
Module ShowLayoutHelper
    ''' <summary>
    ''' Empties the temporary document folder (HOStemp\Doc); files still open are left.
    ''' </summary>
    Public Sub CleanFolderDoc()
        Dim Mappe As String = DrevC("n") & "\Nornetix\HOStemp\Doc"
        If Not IO.Directory.Exists(Mappe) Then Return
        For Each f As String In IO.Directory.GetFiles(Mappe)
            Try
                IO.File.Delete(f)
            Catch ex As IO.IOException
            End Try
        Next
    End Sub
End Module
