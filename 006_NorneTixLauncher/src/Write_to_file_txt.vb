' Reads and writes key=value settings in an info.txt file under a fixed subfolder of DrevC("n"),
' one setting per line. Get_value_from_txt returns the text after the first "=" of the first line
' that starts with the key. It returns an empty string when the file or key is missing.
' Write_value_to_txt creates the file with a single entry, or does nothing if the exact line
' already exists. Otherwise it replaces matching lines or appends a new line, then rewrites the
' whole file.
Imports System.IO
Imports System.Windows.Forms

Module Write_to_file_txt
    Function Get_value_from_txt(parameter As String)
        Dim path As String = DrevC("n") & "\Nornetix\Sydabex\Nornetix\info.txt"
        If File.Exists(path) Then
            ' Create a StreamReader object
            Dim objReader As New StreamReader(path)
            Try

                Dim strRead As String = ""
                Dim strWrite As String = ""

                Do Until objReader.Peek = -1
                    Dim strLine As String = objReader.ReadLine
                    If strLine.StartsWith(parameter & "=") Then
                        Dim strArray() As String
                        ' A limit of 2 keeps later "=" signs in the value. For example, the line
                        ' "a=b=c" with key "a" returns "b=c".
                        strArray = strLine.Split(New Char() {"="c}, 2)
                        objReader.Close()
                        Return strArray(1)
                    End If
                Loop
                objReader.Close()
                Return strRead
            Catch exp As Exception
                Return ""
            End Try
        Else
            Return ""
        End If


    End Function

    Sub Write_value_to_txt(parameter As String, value As String)
        Dim path As String = DrevC("n") & "\Nornetix\Sydabex\Nornetix\info.txt"
        If Not File.Exists(path) Then
            Dim objWriter As New System.IO.StreamWriter(path)
            ' A new file holds one entry with no trailing line break.
            objWriter.Write(parameter & "=" & value)
            objWriter.Close()
        Else
            Dim objReader As New StreamReader(path)
            Dim sLine As String = ""

            sLine = objReader.ReadToEnd()

            objReader.Close()
            ' Turning CR into LF and wrapping the text in LF lets an exact whole-line match work
            ' at the start and end. For example, "x=1\r\ny=2" becomes "\nx=1\n\ny=2\n", which
            ' contains "\ny=2\n".
            If InStr(vbLf & sLine.Replace(vbCr, vbLf) & vbLf, vbLf & parameter & "=" & value & vbLf) = 0 Then
                ' Checks whether any line starts with the key, to choose between appending and
                ' replacing.
                If InStr(vbLf & sLine.Replace(vbCr, vbLf), vbLf & parameter & "=") = 0 Then
                    'Create a new line at end
                    Dim Lines() As String = sLine.Split(vbCrLf)
                    Dim newText As String = ""
                    For i = 0 To Lines.Count - 1
                        ' Leftover line-break characters are stripped and blank lines are dropped.
                        ' The new entry is then added last with no trailing line break.
                        Lines(i) = Lines(i).Replace(vbCrLf, "")
                        Lines(i) = Lines(i).Replace(vbLf, "")

                        If Lines(i) = "" Then
                        Else
                            newText = newText & Lines(i) & vbCrLf
                        End If
                    Next
                    newText = newText & parameter & "=" & value

                    Dim objWriter As New System.IO.StreamWriter(path)
                    objWriter.Write(newText)
                    objWriter.Close()

                Else

                    Dim Lines() As String = sLine.Split(vbCrLf)
                    Dim newText As String = ""
                    For i = 0 To Lines.Count - 1
                        ' Every line starting with the key is replaced, so duplicate keys all take
                        ' the new value. In this branch, each written line ends with CRLF.
                        If Lines(i).Replace(vbLf, "").StartsWith(parameter & "=") Then
                            Lines(i) = parameter & "=" & value 'replace value
                        End If

                        Lines(i) = Lines(i).Replace(vbCrLf, "")
                        Lines(i) = Lines(i).Replace(vbLf, "")
                        If Lines(i) = "" Then
                        Else
                            newText = newText & Lines(i) & vbCrLf
                        End If
                    Next

                    Dim objWriter As New System.IO.StreamWriter(path)
                    objWriter.Write(newText)
                    objWriter.Close()
                End If
            End If

        End If
    End Sub

End Module
