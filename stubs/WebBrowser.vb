''' <summary>
''' STAND-IN for the browser engine, compiled only where the build is not on Windows. Mono's
''' WebBrowser has no engine behind it: Navigate does nothing and DocumentText stays empty. This
''' control downloads the page with WebClient (which follows the http_proxy setting) and shows its
''' text and one link label per link. Pointing at a link sets StatusText to its address, leaving it
''' sets "". A target="_blank" link raises NewWindow, other links navigate. A failed download shows an
''' error page titled as Internet Explorer's. Every load raises DocumentCompleted.
''' </summary>
Public Class WebBrowser
    Inherits FlowLayoutPanel
    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
    Public Event StatusTextChanged As EventHandler
    Public Event NewWindow As ComponentModel.CancelEventHandler
    Private text_ As String = "", status As String = ""

    Public Sub New()
        FlowDirection = FlowDirection.TopDown
        WrapContents = False
        AutoScroll = True
        BackColor = Color.White
    End Sub

    Public Property Url As Uri

    Public ReadOnly Property StatusText As String
        Get
            Return status
        End Get
    End Property

    Public Property ScrollBarsEnabled As Boolean
        Get
            Return AutoScroll
        End Get
        Set(ByVal value As Boolean)
            AutoScroll = value
        End Set
    End Property

    Public ReadOnly Property DocumentTitle As String
        Get
            Return Net.WebUtility.HtmlDecode(Regex.Match(text_, "<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value.Trim())
        End Get
    End Property

    Public Sub Navigate(ByVal address As String)
        Url = New Uri(address)
        Try
            Using web As New Net.WebClient With {.Encoding = System.Text.Encoding.UTF8}
                DocumentText = web.DownloadString(Url)
            End Using
        Catch ex As Exception
            DocumentText = "<html><head><title>Internet Explorer не может отобразить эту веб-страницу</title></head><body>" & Net.WebUtility.HtmlEncode(ex.Message) & "</body></html>"
        End Try
    End Sub

    ''' <summary>Downloads the page again, whatever the option.</summary>
    Public Overloads Sub Refresh(ByVal opt As WebBrowserRefreshOption)
        If Url IsNot Nothing Then Navigate(Url.ToString())
    End Sub

    ''' <summary>The page's HTML. Setting it shows the page and raises DocumentCompleted.</summary>
    Public Property DocumentText As String
        Get
            Return text_
        End Get
        Set(ByVal value As String)
            text_ = value
            Controls.Clear()
            Dim body = Regex.Replace(value, "<head.*?</head>|<script.*?</script>|<style.*?</style>|<a\s.*?</a>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            body = Regex.Replace(body, "<(br|p|div|h\d|li)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            body = Net.WebUtility.HtmlDecode(Regex.Replace(body, "<[^>]*>", ""))
            body = Regex.Replace(body, "[ \t\r]*\n\s*", vbCrLf).Trim()
            Controls.Add(New Label With {.Text = body, .AutoSize = True, .MaximumSize = New Size(Math.Max(Width - 30, 200), 0)})
            For Each m As Match In Regex.Matches(value, "<a\s([^>]*)>(.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim href = Net.WebUtility.HtmlDecode(Regex.Match(m.Groups(1).Value, "href\s*=\s*[""']?([^""'\s>]+)", RegexOptions.IgnoreCase).Groups(1).Value)
                If href = "" Then Continue For
                Dim address = If(Url Is Nothing, href, New Uri(Url, href).ToString())
                Dim blank = Regex.IsMatch(m.Groups(1).Value, "target\s*=\s*[""']?_blank", RegexOptions.IgnoreCase)
                Dim link As New LinkLabel With {.Text = Net.WebUtility.HtmlDecode(Regex.Replace(m.Groups(2).Value, "<[^>]*>", "")), .AutoSize = True}
                AddHandler link.MouseEnter, Sub() SetStatus(address)
                AddHandler link.MouseLeave, Sub() SetStatus("")
                AddHandler link.LinkClicked, Sub() Follow(address, blank)
                Controls.Add(link)
            Next
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(Url))
        End Set
    End Property

    Private Sub SetStatus(ByVal value As String)
        status = value
        RaiseEvent StatusTextChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub Follow(ByVal address As String, ByVal blank As Boolean)
        If blank Then
            RaiseEvent NewWindow(Me, New ComponentModel.CancelEventArgs)
        Else
            Navigate(address)
        End If
    End Sub
End Class
