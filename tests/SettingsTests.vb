''' <summary>
''' Tests the settings and registration windows against the table file. Each row of that file is a
''' tab-separated name and value. The first four rows hold the minutes for news, messages, video and
''' music, and the next three rows hold surname, name and email. The tests cover saving a user and
''' loading a saved one, the digit filter on the interval boxes, and the timers those boxes drive.
''' They also check that a tick shows the notice only while a page differs from the stored copy.
''' </summary>
Public Class SettingsTests
    Inherits ProgramTest

    <Fact>
    Public Sub RegistrationSavesTheUserAndOpensTheProgram()
        Start()
        GetObjFromUniqName("Окно4.Текст1").Props.Text = "Иванов"
        GetObjFromUniqName("Окно4.Текст2").Props.Text = "Иван"
        GetObjFromUniqName("Окно4.Текст3").Props.Text = "ivan@mail.example"
        GetObjFromUniqName("Окно4.Кнопка1").PerformClick()
        ' Skip(4) passes over the interval rows. The user rows must follow them in the order
        ' surname, name, email.
        Assert.Equal({"Фамилия" & vbTab & "Иванов", "Имя" & vbTab & "Иван", "Email" & vbTab & "ivan@mail.example"}, IO.File.ReadAllLines(Table).Skip(4))
        Assert.True(GetObjFromUniqName("Окно3.Окно3").Visible)
        Assert.False(GetObjFromUniqName("Окно4.Окно4").Visible)
        Assert.True(GetObjFromUniqName("Окно1.Окно1").Enabled)
    End Sub

    <Fact>
    Public Sub ASavedUserFillsTheSettingsAndOpensTheProgramAtOnce()
        ' The table is written before Start, so Start reads a registered user and skips the
        ' registration window.
        IO.File.WriteAllLines(Table, {"Новости" & vbTab & "1", "Сообщения" & vbTab & "2", "Видео" & vbTab & "3", "Музыка" & vbTab & "4",
                                      "Фамилия" & vbTab & "Иванов", "Имя" & vbTab & "Иван", "Email" & vbTab & "ivan@mail.example"})
        Start()
        ' Boxes lists the boxes in table order, so rows 1 to 4 fill them in that order.
        Assert.Equal({"1", "2", "3", "4"}, Boxes.Select(Function(box) CStr(GetObjFromUniqName(box).Props.Text)))
        Assert.Equal({"Иванов", "Иван", "ivan@mail.example"}, {"Окно1.ПамятьФамилия", "Окно1.ПамятьИмя", "Окно1.ПамятьEmail"}.Select(Function(m) CStr(GetObjFromUniqName(m).Props.Value)))
        ' The about text puts the first name before the surname.
        Assert.Contains("Пользователь программы: Иван Иванов", CStr(GetObjFromUniqName("Окно3.Текстовый документ1").Props.Text))
        Assert.True(GetObjFromUniqName("Окно1.Окно1").Enabled)
        Assert.False(GetObjFromUniqName("Окно4.Окно4").Visible)
    End Sub

    <Fact>
    Public Sub IntervalBoxesTakeDigitsOnlyAndSaveTheirRow()
        Start()
        For row = 0 To 3
            Dim box = GetObjFromUniqName(Boxes(row))
            ' Key returns Handled, so true means the box rejected the key. A letter is rejected,
            ' while a digit and backspace (code 8) pass.
            Assert.True(Key(box, "a"c))
            Assert.False(Key(box, "7"c))
            Assert.False(Key(box, ChrW(8)))
            box.Props.Text = CStr(10 + row)
            ' Setting a box must rewrite its own row at once. For row 2, for example, "12" lands
            ' in the third line's value column.
            Assert.Equal(CStr(10 + row), IO.File.ReadAllLines(Table)(row).Split(vbTab)(1))
        Next
        ' The registration fields do not filter letters.
        Assert.False(Key(GetObjFromUniqName("Окно4.Текст1"), "a"c))
    End Sub

    <Fact>
    Public Sub TickingABoxStartsItsTimerWithTheBoxsMinutes()
        Start()
        Dim checks = {"Окно3.ГалочкаНовости", "Окно3.ГалочкаСообщение", "Окно3.ГалочкаВидео", "Окно3.ГалочкаМузыки"}
        For i = 0 To 3
            ' The minutes are set first, because checking a box reads them when it starts the
            ' timer.
            GetObjFromUniqName(Boxes(i)).Props.Text = CStr(i + 1)
        Next
        For i = 0 To 3
            Dim timer As Timer = GetObjFromUniqName(Timers(i))
            GetObjFromUniqName(checks(i)).Checked = True
            Assert.True(timer.Enabled)
            ' Minutes become milliseconds. The third box holds 3, so 3 × 60000 = 180000.
            Assert.Equal((i + 1) * 60000, timer.Interval)
            GetObjFromUniqName(checks(i)).Checked = False
            Assert.False(timer.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub ATickCountsAndShowsTheNoticeWhenThePageDiffersFromTheMemory()
        Start()
        Dim messages = {"Новый материал!!!", "Новое сообщение в чате!!!", "Новое видео!!!", "Новая музыка!!!"}
        For i = 0 To 3
            ' The tick is raised directly through OnTick instead of waiting for the interval.
            Raise(GetObjFromUniqName(Timers(i)), "OnTick", EventArgs.Empty)
            Assert.Equal(1, GetObjFromUniqName(Timers(i)).Props.IntervalCount)
            Assert.True(GetObjFromUniqName("Окно2.Окно2").Visible)
            Assert.Equal(messages(i), GetObjFromUniqName("Окно2.Надпись1").Props.Text)
            ' Hiding the notice lets each later tick show it afresh.
            GetObjFromUniqName("Окно2.Кнопка1").PerformClick()
            Assert.False(GetObjFromUniqName("Окно2.Окно2").Visible)
        Next
        ' Storing the Музыка page as the remembered copy makes page and memory equal, so the next
        ' tick must not raise the notice.
        GetObjFromUniqName("Окно2.Память1").Props.Value = GetObjFromUniqName("Окно2.Музыка").Props.Documenttext
        Raise(GetObjFromUniqName(Timers(0)), "OnTick", EventArgs.Empty)
        Assert.False(GetObjFromUniqName("Окно2.Окно2").Visible)
    End Sub

    ''' <summary>
    ''' Listed in the same order as Boxes and the check boxes, so index i pairs a box, its timer and
    ''' its notice.
    ''' </summary>
    Private Shared ReadOnly Timers As String() = {"Окно3.Новости", "Окно3.Чат", "Окно3.Видео", "Окно3.Музыка"}

    ''' <summary>
    ''' The key press goes through the box's own OnKeyPress handler, so any filter the program
    ''' attached runs.
    ''' </summary>
    Private Shared Function Key(ByVal box As Object, ByVal c As Char) As Boolean
        Dim e As New KeyPressEventArgs(c)
        Raise(box, "OnKeyPress", e)
        Return e.Handled
    End Function
End Class
