''' <summary>
''' Tests what Start builds and how windows close. After Start every named object exists and
''' initialization is over. The interval boxes hold the table's "5", the user memory is empty and
''' the browser shows the news page. The main window is visible but disabled, with registration
''' open. Closing the main window sends it to the tray, and other windows only hide. Disposing the
''' main window with ForbidClose cleared ends the program and disposes the rest.
''' </summary>
Public Class StartTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartBuildsEveryObjectAndReadsTheTable()
        Start()
        ' Each name has the form window.object, as GetObjFromUniqName expects.
        For Each name In {"Окно1.Окно1", "Окно1.Браузер1", "Окно1.Новости", "Окно1.Чат", "Окно1.Фото", "Окно1.Видео", "Окно1.Музыка", "Окно1.Меню Пункт1",
                          "Окно1.ПамятьФамилия", "Окно1.ПамятьИмя", "Окно1.ПамятьEmail", "Окно2.Окно2", "Окно2.Надпись1", "Окно2.Кнопка1", "Окно2.Память1", "Окно2.Музыка",
                          "Окно3.Окно3", "Окно3.ГалочкаНовости", "Окно3.ГалочкаСообщение", "Окно3.ГалочкаВидео", "Окно3.ГалочкаМузыки", "Окно3.ТекстНовостей", "Окно3.ТекстСообщ",
                          "Окно3.ТекстВидео", "Окно3.ТекстМуз", "Окно3.Текстовый документ1", "Окно3.Новости", "Окно3.Чат", "Окно3.Видео", "Окно3.Музыка", "Окно3.Таблица1",
                          "Окно4.Окно4", "Окно4.Текст1", "Окно4.Текст2", "Окно4.Текст3", "Окно4.Кнопка1", "Полезные объекты.Полезные объекты"}
            Assert.NotNull(GetObjFromUniqName(name))
        Next
        ' The flag must be off again once Start returns.
        Assert.False(RunProj.isINITIALIZATED)
        For Each name In Boxes
            ' "5" comes from the table file as it ships, which each test's Dispose writes back.
            Assert.Equal("5", GetObjFromUniqName(name).Props.Text)
        Next
        Assert.Equal("", GetObjFromUniqName("Окно1.ПамятьФамилия").Props.Value)
        Assert.True(GetObjFromUniqName("Окно1.Окно1").Visible)
        Assert.False(GetObjFromUniqName("Окно1.Окно1").Enabled)
        Assert.True(GetObjFromUniqName("Окно4.Окно4").Visible)
        Assert.Equal("Портал: новости", GetObjFromUniqName("Окно1.Браузер1").Props.Documenttitle)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowHidesItToTheTrayAndADoubleClickBringsItBack()
        Start()
        Dim okno As runF = GetObjFromUniqName("Окно1.Окно1")
        okno.Props.Enabled = "Да"
        ' Close neither disposes nor ends the program. It hides the window and shows the tray
        ' icon.
        okno.Close()
        Assert.False(okno.IsDisposed)
        Assert.False(okno.Visible)
        Assert.True(okno.Tray.Visible)
        ' A double click on the tray icon brings the window back and hides the icon.
        Raise(okno.Tray, "OnDoubleClick", EventArgs.Empty)
        Assert.True(okno.Visible)
        Assert.False(okno.Tray.Visible)
    End Sub

    <Fact>
    Public Sub OtherWindowsOnlyHideAndADisposedMainWindowExits()
        Start()
        GetObjFromUniqName("Окно2.Окно2").Props.Visible = "Да"
        GetObjFromUniqName("Окно2.Кнопка1").PerformClick()
        Assert.False(GetObjFromUniqName("Окно2.Окно2").Visible)
        Assert.False(GetObjFromUniqName("Окно2.Окно2").IsDisposed)
        GetObjFromUniqName("Окно4.Окно4").Close()
        Assert.False(GetObjFromUniqName("Окно4.Окно4").Visible)
        Assert.False(GetObjFromUniqName("Окно4.Окно4").IsDisposed)
        ' Hiding other windows must not start closing the program.
        Assert.False(proj.isCLOSING)

        ' ForbidClose is cleared so that disposing the main window ends the program and takes
        ' Окно4 with it.
        GetObjFromUniqName("Окно1.Окно1").Props.ForbidClose = "Нет"
        GetObjFromUniqName("Окно1.Окно1").Dispose()
        Assert.True(proj.isCLOSING)
        Assert.True(GetObjFromUniqName("Окно4.Окно4").IsDisposed)
    End Sub
End Class
