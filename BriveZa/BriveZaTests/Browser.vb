Imports System.Collections.Generic
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the started site over HTTP as a browser does: keeps the session cookie, posts the
''' page's form with all its fields (hidden ones included) and follows redirects.
''' </summary>
Public Class Browser
    ''' <summary>
    ''' One container is shared by every request from this instance, so the session cookie set at
    ''' sign-in goes with each later Open, Click, PostBack and redirect. The container sends a
    ''' cookie only to hosts that match its domain, so sites at other addresses each keep their own
    ''' cookies in it.
    ''' </summary>
    Private ReadOnly Cookies As New CookieContainer
    ''' <summary>
    ''' The name/value pairs the current form would post. They are kept in document order, and
    ''' ReadFields rebuilds them after each HTML response. SetField then edits them, and Value reads
    ''' them, so Value reports what will be sent rather than what the markup first showed.
    ''' </summary>
    Private ReadOnly Fields As New List(Of KeyValuePair(Of String, String))

    ''' <summary>
    ''' The address of the last response after any redirects; FormAction resolves the form's
    ''' relative action against it.
    ''' </summary>
    Public Property Url As Uri
    Public Property StatusCode As Integer
    Public Property ContentType As String
    Public Property ContentDisposition As String
    ''' <summary>
    ''' Raw bytes of the last response, whatever its type, so downloads such as exports, reports and
    ''' uploaded files can be compared byte for byte.
    ''' </summary>
    Public Property Body As Byte()
    ''' <summary>
    ''' Replaced only by text/html responses, so after a download Html and Fields still describe the
    ''' page the download came from.
    ''' </summary>
    Public Property Html As String

    Public Shared ReadOnly Property SiteURL As Uri
        Get
            ' Read from the app settings on each access; relative paths are resolved against it,
            ' so a path replaces whatever follows the last slash of the configured address.
            Return New Uri(ConfigurationManager.AppSettings("SiteURL"))
        End Get
    End Property

    Public Function Open(path As String) As Browser
        ' Passing Nothing as the form makes Request send a GET.
        Return Request(New Uri(SiteURL, path), Nothing)
    End Function

    ''' <summary>Opens a page of the site's second instance, whose clock is on the next Monday.</summary>
    Public Function OpenOnMonday(path As String) As Browser
        ' Uses a separate configured address, but the same cookie container and the same Request
        ' path as Open.
        Return Request(New Uri(New Uri(ConfigurationManager.AppSettings("MondaySiteURL")), path), Nothing)
    End Function

    ''' <summary>Sets the form field of the control whose ID is given.</summary>
    Public Function SetField(id As String, value As String) As Browser
        ' Turns a short control ID into the full posted name, for example "txtSearch" into a field
        ' named "x$txtSearch" when the page nests it.
        Dim name As String = FieldName(id)
        ' Every earlier pair with this name is removed first, so a second SetField overwrites the
        ' value instead of posting both values.
        Fields.RemoveAll(Function(f) f.Key = name)
        Fields.Add(New KeyValuePair(Of String, String)(name, value))
        Return Me
    End Function

    ''' <summary>Clicks the submit button or image button whose ID is given.</summary>
    Public Function Click(id As String) As Browser
        ' Finds the input whose name is the ID itself or ends in "$" plus the ID; escaping keeps
        ' characters such as "$" literal when a full name is passed.
        Dim tag As Match = Regex.Match(Html, "<input[^>]*\bname=""([^""]*\$" & Regex.Escape(id) & "|" & Regex.Escape(id) & ")""[^>]*>")
        ' A button missing from the page throws, naming the page's address, instead of posting a
        ' form that no button submitted.
        If Not tag.Success Then Throw New ArgumentException("No button " & id & " on " & Url.ToString())
        Dim name As String = tag.Groups(1).Value
        ' A copy is posted so that the button's pair never enters Fields; only the clicked
        ' submitter is sent, as in a browser, and later posts do not carry it.
        Dim posted As New List(Of KeyValuePair(Of String, String))(Fields)
        ' An image button sends click coordinates, name.x and name.y, instead of a value; any
        ' coordinates register the click, so 1 and 1 are used.
        If Attribute(tag.Value, "type") = "image" Then
            posted.Add(New KeyValuePair(Of String, String)(name & ".x", "1"))
            posted.Add(New KeyValuePair(Of String, String)(name & ".y", "1"))
        Else
            ' When the button has no value attribute, Attribute gives Nothing, and Post sends that
            ' as an empty value.
            posted.Add(New KeyValuePair(Of String, String)(name, Attribute(tag.Value, "value")))
        End If
        Return Post(posted)
    End Function

    ''' <summary>Posts back as a LinkButton or an AutoPostBack control does.</summary>
    Public Function PostBack(id As String, Optional argument As String = "") As Browser
        ' Looks for the __doPostBack call that names the control, either in full or by its "$"
        ' suffix. The quotes may appear as &#39; because the call sits inside HTML-encoded href or
        ' onclick markup.
        Dim target As Match = Regex.Match(Html, "__doPostBack\((?:&#39;|')([^&']*\$" & Regex.Escape(id) & "|" & Regex.Escape(id) & ")(?:&#39;|')")
        ' If no call is found, the name falls back to FieldName, which also passes a full name
        ' from LinkInRow, or a bare ID, through unchanged.
        Dim name As String = If(target.Success, target.Groups(1).Value, FieldName(id))
        ' These two hidden fields tell the server which control raised the post back and with what
        ' argument. Both stay in Fields until the next HTML response rebuilds them.
        SetField("__EVENTTARGET", name)
        SetField("__EVENTARGUMENT", argument)
        Return Post(Fields)
    End Function

    ''' <summary>The full name of the LinkButton with the given ID in the grid row that shows the text.</summary>
    Public Function LinkInRow(text As String, id As String) As String
        ' Rows run non-greedily from each <tr> to the next </tr>, and Singleline lets "." cross
        ' line breaks inside a row.
        For Each row As Match In Regex.Matches(Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
            ' The first row containing the text wins. The tests pass ">name<" so that the text
            ' matches a whole cell rather than part of a longer name.
            If row.Value.Contains(text) Then
                ' Gives an empty string when the row has no link with that ID, because a failed
                ' match has empty groups.
                Return Regex.Match(row.Value, "__doPostBack\((?:&#39;|')([^&']*\$" & id & ")(?:&#39;|')").Groups(1).Value
            End If
        Next
        ' Nothing means no row showed the text at all.
        Return Nothing
    End Function

    ''' <summary>The text inside the element whose ID is given, tags removed and decoded.</summary>
    Public Function Text(id As String) As String
        ' The id may carry a prefix of word characters ending in an underscore, as in client IDs
        ' such as "x_lblMessage". The backreference \1 closes the same tag name, and the
        ' non-greedy body stops at the first such closing tag.
        Dim element As Match = Regex.Match(Html, "<(\w+)[^>]*\bid=""(?:\w*_)?" & id & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        If Not element.Success Then Return Nothing
        ' Tags are stripped before decoding, so notes encoded as "&lt;b&gt;" come out as the text
        ' "<b>" instead of being removed as a tag.
        Return WebUtility.HtmlDecode(Regex.Replace(element.Groups(2).Value, "<[^>]*>", "")).Trim()
    End Function

    ''' <summary>The value that the form posts for the control whose ID is given.</summary>
    Public Function Value(id As String) As String
        ' Controls that ReadFields skipped, such as disabled inputs and unchecked boxes, have no
        ' pair here, so the result for them is Nothing.
        Dim name As String = FieldName(id)
        For Each field As KeyValuePair(Of String, String) In Fields
            If field.Key = name Then Return field.Value
        Next
        Return Nothing
    End Function

    ''' <summary>The options of the dropdown whose ID is given, as value and text.</summary>
    Public Function Options(id As String) As List(Of KeyValuePair(Of String, String))
        Dim list As New List(Of KeyValuePair(Of String, String))
        ' The dropdown is matched by its name, given in full or by its "$" suffix; when it is
        ' absent, the group is empty and the list comes back empty.
        Dim dropdown As Match = Regex.Match(Html, "<select[^>]*\bname=""(?:[^""]*\$)?" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline)
        ' Only options with a value attribute are listed; each pair holds the decoded value, then
        ' the decoded text.
        For Each opt As Match In Regex.Matches(dropdown.Groups(1).Value, "<option[^>]*value=""([^""]*)""[^>]*>(.*?)</option>", RegexOptions.Singleline)
            list.Add(New KeyValuePair(Of String, String)(WebUtility.HtmlDecode(opt.Groups(1).Value), WebUtility.HtmlDecode(opt.Groups(2).Value)))
        Next
        Return list
    End Function

    ''' <summary>
    ''' Fields are searched first, by exact name or "$" suffix; the first match in document order
    ''' wins when two controls end the same way.
    ''' </summary>
    Private Function FieldName(id As String) As String
        For Each field As KeyValuePair(Of String, String) In Fields
            If field.Key = id OrElse field.Key.EndsWith("$" & id) Then Return field.Key
        Next
        ' Buttons and file inputs never enter Fields, so their names are looked up in the markup
        ' next.
        Dim named As Match = Regex.Match(Html, "\bname=""([^""]*\$" & id & ")""")
        ' Falls back to the ID itself, which lets names such as __EVENTTARGET or a full name pass
        ' through unchanged.
        Return If(named.Success, named.Groups(1).Value, id)
    End Function

    Private Function Post(posted As List(Of KeyValuePair(Of String, String))) As Browser
        Dim form As New StringBuilder
        ' Builds an application/x-www-form-urlencoded body. Keys and values are URL-encoded, and a
        ' Nothing value is sent as empty, so "a b" is posted as "a+b".
        For Each field As KeyValuePair(Of String, String) In posted
            If form.Length > 0 Then form.Append("&")
            form.Append(WebUtility.UrlEncode(field.Key)).Append("=").Append(WebUtility.UrlEncode(If(field.Value, "")))
        Next
        ' URL encoding leaves only ASCII characters, so ASCII bytes lose nothing. The post goes to
        ' the form's action, not to Url.
        Return Request(FormAction(), Encoding.ASCII.GetBytes(form.ToString()))
    End Function

    ''' <summary>Posts a multipart form, with one file, to the page's form.</summary>
    Public Function ClickWithFile(id As String, fileId As String, fileName As String, content As Byte()) As Browser
        ' A new GUID in "N" format, 32 hex digits, makes the boundary unlikely to occur in any
        ' part's content.
        Dim boundary As String = "----BriveZaTests" & Guid.NewGuid().ToString("N")
        Dim button As String = FieldName(id)
        Dim data As New MemoryStream
        ' Text parts are encoded as UTF-8 into the same stream that receives the file's raw bytes.
        Dim write = Sub(s As String)
                        Dim bytes As Byte() = Encoding.UTF8.GetBytes(s)
                        data.Write(bytes, 0, bytes.Length)
                    End Sub
        Dim parts As New List(Of KeyValuePair(Of String, String))(Fields)
        ' The button's pair is added with its value attribute. If no such input is found, the
        ' match text is empty, Attribute gives Nothing, and the part is written with an empty
        ' value.
        parts.Add(New KeyValuePair(Of String, String)(button, Attribute(Regex.Match(Html, "<input[^>]*\bname=""" & Regex.Escape(button) & """[^>]*>").Value, "value")))
        For Each field As KeyValuePair(Of String, String) In parts
            ' Each field becomes its own part: the boundary line, a Content-Disposition header, a
            ' blank line, the value, then CRLF.
            write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & field.Key & """" & vbCrLf & vbCrLf & field.Value & vbCrLf)
        Next
        ' The file part comes last; its name comes from the markup through FieldName, because file
        ' inputs are left out of Fields.
        write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & FieldName(fileId) & """; filename=""" & fileName & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        data.Write(content, 0, content.Length)
        ' The closing boundary carries a trailing "--", which ends the multipart body.
        write(vbCrLf & "--" & boundary & "--" & vbCrLf)
        Return Request(FormAction(), data.ToArray(), "multipart/form-data; boundary=" & boundary)
    End Function

    Private Function FormAction() As Uri
        ' The action is decoded, because the markup encodes "&" as "&amp;", and then resolved
        ' against Url. With no form on the page the action is empty, and the post goes to Url
        ' itself.
        Return New Uri(Url, WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*\baction=""([^""]*)""").Groups(1).Value))
    End Function

    Private Function Request(address As Uri, form As Byte(), Optional formType As String = "application/x-www-form-urlencoded") As Browser
        Dim req As HttpWebRequest = CType(WebRequest.Create(address), HttpWebRequest)
        req.CookieContainer = Cookies
        ' Redirects are followed, so a sign-in or a save ends on the final page, and ResponseUri
        ' reports that page's address.
        req.AllowAutoRedirect = True
        ' The timeout is 120000 milliseconds, that is two minutes.
        req.Timeout = 120000
        If form IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = formType
            ' ContentLength must be set before the request stream is opened and written.
            req.ContentLength = form.Length
            Using stream As Stream = req.GetRequestStream()
                stream.Write(form, 0, form.Length)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            ' HttpWebRequest throws a WebException for error status codes. The filter keeps the
            ' server's error response so that StatusCode and Body can still be checked. Failures
            ' with no response, such as a timeout, still propagate.
            response = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            response = CType(ex.Response, HttpWebResponse)
        End Try
        ' Every property is copied out before the response is disposed, because its stream and
        ' headers are gone afterwards.
        Using response
            Url = response.ResponseUri
            StatusCode = CInt(response.StatusCode)
            ContentType = response.ContentType
            ContentDisposition = response.Headers("Content-Disposition")
            Using stream As Stream = response.GetResponseStream(), buffer As New MemoryStream
                stream.CopyTo(buffer)
                Body = buffer.ToArray()
            End Using
        End Using
        ' Only HTML replaces Html and Fields, so the next Click after a download of another type
        ' still works on the earlier page.
        If ContentType IsNot Nothing AndAlso ContentType.StartsWith("text/html") Then
            ' The body is always decoded as UTF-8, whatever charset the header names.
            Html = Encoding.UTF8.GetString(Body)
            ReadFields()
        End If
        Return Me
    End Function

    Private Sub ReadFields()
        ' Clearing first drops everything from the previous page, including values set with
        ' SetField.
        Fields.Clear()
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            ' An input without a type attribute counts as text, as in a browser, and lowercasing
            ' makes "Checkbox" and "checkbox" compare equal.
            Dim type As String = If(Attribute(input.Value, "type"), "text").ToLowerInvariant()
            Dim name As String = Attribute(input.Value, "name")
            ' Skips unnamed and disabled inputs, and buttons and file inputs, because Click and
            ' ClickWithFile add those themselves. The disabled check looks for "disabled="
            ' anywhere in the tag.
            If name Is Nothing OrElse input.Value.Contains("disabled=") OrElse type = "submit" OrElse type = "image" OrElse type = "button" OrElse type = "file" Then Continue For
            ' Unchecked boxes and radios are not posted; a tag counts as checked when "checked"
            ' appears anywhere in it.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not input.Value.Contains("checked") Then Continue For
            ' A checkbox without a value posts "on", the browser default; any other input without
            ' a value posts an empty string.
            Fields.Add(New KeyValuePair(Of String, String)(name, If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))))
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea[^>]*\bname=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            ' Leading CR and LF are trimmed because a browser does not treat a newline right after
            ' the opening tag as part of the value.
            Fields.Add(New KeyValuePair(Of String, String)(area.Groups(1).Value, WebUtility.HtmlDecode(area.Groups(2).Value).TrimStart(ChrW(13), ChrW(10))))
        Next
        For Each dropdown As Match In Regex.Matches(Html, "<select[^>]*\bname=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            ' A disabled select is not posted, which matches how a browser treats disabled
            ' controls.
            If Regex.IsMatch(dropdown.Value, "^<select[^>]*disabled=") Then Continue For
            ' Handles a selected attribute placed before or after the value; each alternative
            ' fills its own group, and the other group is empty.
            Dim chosen As Match = Regex.Match(dropdown.Groups(2).Value, "<option[^>]*selected[^>]*value=""([^""]*)""|<option[^>]*value=""([^""]*)""[^>]*selected")
            ' With nothing selected, the first option that has a value is posted, as a browser
            ' posts the first option of a single-choice list.
            If Not chosen.Success Then chosen = Regex.Match(dropdown.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
            ' Joining both groups yields whichever group matched; a select with no options posts
            ' nothing.
            If chosen.Success Then Fields.Add(New KeyValuePair(Of String, String)(dropdown.Groups(1).Value, WebUtility.HtmlDecode(chosen.Groups(1).Value & chosen.Groups(2).Value)))
        Next
    End Sub

    Private Shared Function Attribute(tag As String, name As String) As String
        ' \b keeps "type" from matching inside "datatype="; only double-quoted values are read,
        ' and they are decoded, with Nothing when the attribute is absent.
        Dim found As Match = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function
End Class
