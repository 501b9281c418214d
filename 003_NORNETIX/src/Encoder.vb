Module Encoder
    Function Encodetext(ByVal InputText As String) As String
        Dim I As Integer
        Dim AsciiCode As Integer
        Dim OutPut As String = "" 'Not +=

        If InputText <> vbNullString Then
            'Loop through the String and convert each character
            For I = 0 To InputText.Length - 1
                'Convert the character to an Integer
                AsciiCode = Asc(Convert.ToChar(InputText.Substring(I, 1)))

                'Check if a character in a to m
                'It it is add 13
                If (AsciiCode >= Asc("a") And AsciiCode <= Asc("m")) Then
                    AsciiCode = AsciiCode + 13
                ElseIf (AsciiCode >= Asc("n") And AsciiCode <= Asc("z")) Then
                    'Check if a character in n to z
                    'It it is subtract 13
                    AsciiCode = AsciiCode - 13

                ElseIf (AsciiCode >= Asc("A") And AsciiCode <= Asc("M")) Then
                    'Check if a character in A to M
                    'It it is add 13
                    AsciiCode = AsciiCode + 13
                ElseIf (AsciiCode >= Asc("N") And AsciiCode <= Asc("Z")) Then
                    'Check if a character in N to Z
                    'It it is subtract 13
                    AsciiCode = AsciiCode - 13

                End If
                'Add the character to the output
                OutPut = OutPut & ChrW(AsciiCode)
            Next
        End If
        'return the results to the calling method
        Return OutPut

    End Function
End Module
