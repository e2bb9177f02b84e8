''' <summary>
''' Tests the main window's browser: its menu items, a failed download, a hovered and clicked link,
''' and the about box's link to the system browser. Each test calls Start first. The tests that
''' click menu items then enable the main window, because Start leaves it disabled until
''' registration. A DocumentCompleted counter is reset before each menu click, so each row's
''' expected count covers that one click. ProgramTest.Dispose puts the table file back and closes
''' the windows.
''' </summary>
Public Class BrowserTests
    Inherits ProgramTest

    <Fact>
    Public Sub MenuItemsLoadTheirPagesAndSettingsOpens()
        Start()
        GetObjFromUniqName("Окно1.Окно1").Props.Enabled = "Да"
        Dim browser As runW = GetObjFromUniqName("Окно1.Браузер1")
        Dim loads = 0
        AddHandler browser.DocumentCompleted, Sub() loads += 1
        ' Each tuple holds the menu item, the page title it must load, whether scroll bars are on,
        ' and how many DocumentCompleted events the one click raises. For example, "Фото" expects
        ' "Портал: фото", no scroll bars and 2 loads.
        For Each item In {("Новости", "Портал: новости", True, 1), ("Чат", "Портал: чат", False, 1), ("Фото", "Портал: фото", False, 2),
                          ("Видео", "Портал: видео", True, 2), ("Музыка", "Портал: музыка", False, 2)}
            ' Resetting here keeps loads from adding up across rows.
            loads = 0
            GetObjFromUniqName("Окно1." & item.Item1).PerformClick()
            Assert.Equal(item.Item2, browser.DocumentTitle)
            Assert.Equal(item.Item3, browser.ScrollBarsEnabled)
            Assert.Equal(item.Item4, loads)
        Next
        ' The menu entry must show the settings window Окно3.
        GetObjFromUniqName("Окно1.Меню Пункт1").PerformClick()
        Assert.True(GetObjFromUniqName("Окно3.Окно3").Visible)
    End Sub

    <Fact>
    Public Sub APageThatFailsToLoadIsReplacedByTheOfflineNotice()
        Start()
        GetObjFromUniqName("Окно1.Окно1").Props.Enabled = "Да"
        ' The current proxy is kept so the Finally block can put it back, and later tests download
        ' as before.
        Dim proxy = Net.WebRequest.DefaultWebProxy
        ' A proxy where nothing listens: no connection.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://localhost:9")
        Try
            GetObjFromUniqName("Окно1.Новости").PerformClick()
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        ' On a failed download the program shows its own offline notice in the document text.
        Assert.Contains("Нет подключения к интернету!!!", CStr(GetObjFromUniqName("Окно1.Браузер1").Props.Documenttext))
    End Sub

    <Fact>
    Public Sub AHoveredLinkIsKeptAndANewWindowLinkOpensInTheSameBrowser()
        Start()
        ' Both browsers must show exactly one link after loading index.php, or Single throws.
        For Each name In {"Окно1.Браузер1", "Окно2.Музыка"}
            Dim browser As runW = GetObjFromUniqName(name)
            browser.Props.Url = "http://portal.example/prog/index.php"
            Dim link = browser.Controls.OfType(Of LinkLabel)().Single()
            Raise(link, "OnMouseEnter", EventArgs.Empty)
            Raise(link, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal("http://portal.example/prog/foto.php", browser.lastLink)
            ' Clicking must load foto.php into this same browser, which the following title check
            ' confirms.
            Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
            Assert.Equal("Портал: фото", browser.DocumentTitle)
        Next
    End Sub

    <Fact>
    Public Sub AnAboutLinkReachesTheSystemBrowserOnlyWhileInternetLinkIsDa()
        Start()
        Dim log = IO.Path.GetTempFileName()
        ' Addresses handed to the system browser are appended to this file, so the test can read
        ' what was opened.
        Environment.SetEnvironmentVariable("BROWSER_LOG", log)
        Dim about = GetObjFromUniqName("Окно3.Текстовый документ1")
        about.Props.InternetLink = "Нет"
        ' With InternetLink at "Нет", this address must not reach the log.
        Raise(about, "OnLinkClicked", New LinkClickedEventArgs("http://portal.example/prog/index.html"))
        about.Props.InternetLink = "Да"
        Raise(about, "OnLinkClicked", New LinkClickedEventArgs("http://prog-site.example/prog/music.php"))
        ' The launch is not waited on, so the log is polled up to 100 times every 100 ms, about
        ' ten seconds.
        For i = 1 To 100
            If IO.File.ReadAllText(log) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The log must hold exactly one line, which proves the first click opened nothing.
        Assert.Equal("http://prog-site.example/prog/music.php" & vbLf, IO.File.ReadAllText(log))
    End Sub
End Class
