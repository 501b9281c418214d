' Stand-in for EasyByte's RTF2HTMLv8 converter, which is not to be had here. RTF to HTML is done by the
' RtfPipe package; embedded pictures are written to ImageFolder as ImageName0, ImageName1, ... and
' linked as file:/// addresses. HTML to RTF is done here for the HTML that mail bodies and RtfPipe
' produce: paragraphs, line breaks, bold, italic, underline, lists and table cells.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Text.RegularExpressions

Namespace EasyByte

    Public Class RTF2HTMLv8
        Public Property RTF_Text As String
        Public Property HTML_Text As String
        Public Property HTML_Title As String
        Public Property HTML_Colour As String
        Public Property Generator As String
        Public Property CleanRTF As String
        Public Property CleanHTML As String
        Public Property XHTMLOutput As String
        Public Property Links As String
        Public Property DoDebug As String
        Public Property ConvertImages As String
        Public Property ImageFolder As String
        Public Property ImageFormat As String
        Public Property ImageName As String
        Public Property LicenseKey As String

        ''' <summary>Converts RTF_Text to an HTML page in HTML_Text and returns it.</summary>
        Public Function ConvertRTF() As String
            Dim n = 0
            Dim settings As New RtfPipe.RtfHtmlSettings With {.ImageUriGetter = Function(p) SavePicture(p, n)}
            Dim body = RtfPipe.Rtf.ToHtml(RTF_Text, settings)
            If Links = "no" Then body = Regex.Replace(body, "</?a\b[^>]*>", "", RegexOptions.IgnoreCase)
            HTML_Text = "<html><head><title>" & HTML_Title & "</title></head><body bgcolor=""" & HTML_Colour & """>" & body & "</body></html>"
            Return HTML_Text
        End Function

        Private Function SavePicture(p As RtfPipe.Picture, ByRef n As Integer) As String
            If ConvertImages = "no" OrElse String.IsNullOrEmpty(ImageFolder) Then Return "data:" & p.MimeType() & ";base64," & Convert.ToBase64String(p.Bytes)
            Dim jpeg = ImageFormat Is Nothing OrElse ImageFormat.StartsWith("jp", StringComparison.OrdinalIgnoreCase)
            Dim file = ImageFolder.TrimEnd("\"c, "/"c) & "\" & ImageName & n & "." & If(jpeg, "jpeg", ImageFormat)
            n += 1
            Try
                Using img = Image.FromStream(New MemoryStream(p.Bytes)), output = IO.File.Create(file)
                    img.Save(output, If(jpeg, Imaging.ImageFormat.Jpeg, If(ImageFormat = "gif", Imaging.ImageFormat.Gif, Imaging.ImageFormat.Png)))
                End Using
            Catch ex As ArgumentException
                IO.File.WriteAllBytes(file, p.Bytes)
            End Try
            Return "file:///" & file
        End Function

        ''' <summary>Converts HTML_Text to RTF in RTF_Text and returns it.</summary>
        Public Function ConvertHTML2RTF() As String
            Dim html = Regex.Replace(If(HTML_Text, ""), "<(head|style|script)\b.*?</\1>|<!--.*?-->", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim rtf As New StringBuilder("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\fswiss Arial;}}\f0\fs20 ")
            For Each m As Match In Regex.Matches(html, "<(/?)(\w+)[^>]*>|[^<]+")
                Dim tag = m.Groups(2).Value.ToLowerInvariant()
                Dim closing = m.Groups(1).Value = "/"
                If tag = "" Then
                    For Each c In Net.WebUtility.HtmlDecode(Regex.Replace(m.Value, "\s+", " "))
                        If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                            rtf.Append("\"c).Append(c)
                        ElseIf AscW(c) > 127 Then
                            rtf.Append("\u").Append(If(AscW(c) > 32767, AscW(c) - 65536, AscW(c))).Append("?")
                        Else
                            rtf.Append(c)
                        End If
                    Next
                    Continue For
                End If
                Select Case tag
                    Case "b", "strong" : rtf.Append(If(closing, "\b0 ", "\b "))
                    Case "i", "em" : rtf.Append(If(closing, "\i0 ", "\i "))
                    Case "u" : rtf.Append(If(closing, "\ulnone ", "\ul "))
                    Case "br" : rtf.Append("\line ")
                    Case "li" : If Not closing Then rtf.Append("\bullet ")
                    Case "td", "th" : If closing Then rtf.Append("\tab ")
                End Select
                If closing AndAlso {"p", "div", "li", "tr", "h1", "h2", "h3", "h4", "h5", "h6", "table"}.Contains(tag) Then rtf.Append("\par ")
            Next
            RTF_Text = rtf.Append("}").ToString()
            Return RTF_Text
        End Function
    End Class
End Namespace
