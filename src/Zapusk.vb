''' <summary>
''' The start of the program: builds the five windows and their objects, registers each under its
''' unique name, wires the handlers of CodeAlg and runs Окно1.
''' </summary>
Public Module Zapusk
    Public Sub Main()
        ' Sozdat assigns Окно10Окно10 and every other object, so it has to finish before the
        ' message loop starts.
        Sozdat()
        ' The loop runs for Окно1, and the other windows share this one loop; when Окно1 closes,
        ' Application.Run returns.
        Application.Run(Окно10Окно10)
    End Sub

    ''' <summary>
    ''' Builds the project while RunProj.isINITIALIZATED is True, then raises Created on the windows
    ''' in their order.
    ''' </summary>
    Public Sub Sozdat()
        ' PropertysSobyt reads and replaces RunProj.Sobyt, so the project must exist before any
        ' handler runs. A new Proekt also starts with an empty name registry.
        RunProj = New Proekt
        ' While the flag is True, every CodeAlg handler leaves at once. Setting Visible, Enabled
        ' or Text below therefore neither saves the table nor shows a notice.
        RunProj.isINITIALIZATED = True

        ' Окно1: the portal in a browser under a menu.
        Окно10Окно10 = Okno("Окно1.Окно1", "portal.example", 800, 600, AddressOf Окно10Окно10_DisposedEnd, AddressOf Окно10Окно10_FormClosingNado)
        Окно10Окно10.Props.MainForm = "Да"
        Окно10Окно10.Props.ForbidClose = "Да"
        Окно10Окно10.Props.Enabled = "Нет"
        AddHandler Окно10Окно10.Created, AddressOf Окно10Окно10_Created
        AddHandler Окно10Окно10.FormClosing, AddressOf Окно10Окно10_Formclosing
        AddHandler Окно10Окно10.Doubleclicktray, AddressOf Окно10Окно10_Doubleclicktray
        Окно10Браузер10 = Brauzer("Окно1.Браузер1", Окно10Окно10, AddressOf Окно10Браузер10_StatusTextChangedNado, AddressOf Окно10Браузер10_NewWindowNado)
        Окно10Браузер10.Dock = DockStyle.Fill
        AddHandler Окно10Браузер10.DocumentCompleted, AddressOf Окно10Браузер10_Documentcompleted
        ' Punkt appends each item to the end of this strip, so the menu shows the items in the
        ' order of the calls below.
        Dim menu As New MenuStrip
        Окно10Окно10.Controls.Add(menu)
        Окно10Новости0 = Punkt("Окно1.Новости", menu, "Новости", AddressOf Окно10Новости0_Click)
        Окно10Чат0 = Punkt("Окно1.Чат", menu, "Чат", AddressOf Окно10Чат0_Click)
        Окно10Фото0 = Punkt("Окно1.Фото", menu, "Фото", AddressOf Окно10Фото0_Click)
        Окно10Видео0 = Punkt("Окно1.Видео", menu, "Видео", AddressOf Окно10Видео0_Click)
        Окно10Музыка0 = Punkt("Окно1.Музыка", menu, "Музыка", AddressOf Окно10Музыка0_Click)
        Окно10Меню_Пункт10 = Punkt("Окно1.Меню Пункт1", menu, "Настройки", AddressOf Окно10Меню_Пункт10_Click)
        ' These memories have no control, and each Value starts as "". Окно4's Created handler
        ' shows the registration window while ПамятьФамилия is still empty.
        Reg("Окно1.ПамятьФамилия", New runMem)
        Reg("Окно1.ПамятьИмя", New runMem)
        Reg("Окно1.ПамятьEmail", New runMem)

        ' Окно2: the notice of new material, and the hidden browser that the timers check.
        Окно20Окно20 = Okno("Окно2.Окно2", "Новый материал", 320, 110, AddressOf Окно20Окно20_DisposedEnd, AddressOf Окно20Окно20_FormClosingNado)
        ' The timer handlers find this label by its name, Окно2.Надпись1, and write their notice
        ' there, so its return value isn't kept.
        Put("Окно2.Надпись1", Окно20Окно20, New runL, 12, 12, 296, 40)
        Окно20Кнопка10 = Put("Окно2.Кнопка1", Окно20Окно20, New runB, 120, 70, 80, 26, "OK")
        AddHandler Окно20Кнопка10.Click, AddressOf Окно20Кнопка10_Click
        ' Память1 holds the page text that each timer compares with the hidden browser's
        ' Documenttext. Starting as "", it differs from any loaded page that has text.
        Reg("Окно2.Память1", New runMem)
        ' The browser stays hidden; the timer handlers reach it only through its name, reload it
        ' and read its text.
        Brauzer("Окно2.Музыка", Окно20Окно20, AddressOf Окно20Музыка0_StatusTextChangedNado, AddressOf Окно20Музыка0_NewWindowNado).Visible = False

        ' Окно3: the settings, the timers that check the portal and the table file.
        Окно30Окно30 = Okno("Окно3.Окно3", "Настройки", 400, 320, AddressOf Окно30Окно30_DisposedEnd, AddressOf Окно30Окно30_FormClosingNado)
        AddHandler Окно30Окно30.Created, AddressOf Окно30Окно30_Created
        Окно30ГалочкаНовости0 = Galochka("Окно3.ГалочкаНовости", 12, "Новости, каждые (мин.):", AddressOf Окно30ГалочкаНовости0_Checkedchanged)
        Окно30ГалочкаСообщение0 = Galochka("Окно3.ГалочкаСообщение", 42, "Сообщения в чате, каждые (мин.):", AddressOf Окно30ГалочкаСообщение0_Checkedchanged)
        Окно30ГалочкаВидео0 = Galochka("Окно3.ГалочкаВидео", 72, "Видео, каждые (мин.):", AddressOf Окно30ГалочкаВидео0_Checkedchanged)
        Окно30ГалочкаМузыки0 = Galochka("Окно3.ГалочкаМузыки", 102, "Музыка, каждые (мин.):", AddressOf Окно30ГалочкаМузыки0_Checkedchanged)
        Окно30ТекстНовостей0 = Tekst("Окно3.ТекстНовостей", Окно30Окно30, 260, 12, "Да", AddressOf Окно30ТекстНовостей0_KeyPressNado)
        ' ТекстСообщ, ТекстВидео and ТекстМуз are WithEvents fields of CodeAlg, so assigning them
        ' below attaches their Textchanged handlers without an AddHandler.
        AddHandler Окно30ТекстНовостей0.TextChanged, AddressOf Окно30ТекстНовостей0_Textchanged
        Окно30ТекстСообщ0 = Tekst("Окно3.ТекстСообщ", Окно30Окно30, 260, 42, "Да", AddressOf Окно30ТекстСообщ0_KeyPressNado)
        Окно30ТекстВидео0 = Tekst("Окно3.ТекстВидео", Окно30Окно30, 260, 72, "Да", AddressOf Окно30ТекстВидео0_KeyPressNado)
        Окно30ТекстМуз0 = Tekst("Окно3.ТекстМуз", Окно30Окно30, 260, 102, "Да", AddressOf Окно30ТекстМуз0_KeyPressNado)
        Окно30Текстовый_документ10 = Put("Окно3.Текстовый документ1", Окно30Окно30, New runRT With {.ReadOnly = True}, 12, 140, 376, 168)
        Окно30Текстовый_документ10.Props.InternetLink = "Да"
        AddHandler Окно30Текстовый_документ10.LinkClicked, AddressOf Окно30Текстовый_документ10_LinkClickedNado
        Окно30Новости0 = Taimer("Окно3.Новости", AddressOf Окно30Новости0_TickNado)
        Окно30Чат0 = Taimer("Окно3.Чат", AddressOf Окно30Чат0_TickNado)
        Окно30Видео0 = Taimer("Окно3.Видео", AddressOf Окно30Видео0_TickNado)
        Окно30Музыка0 = Taimer("Окно3.Музыка", AddressOf Окно30Музыка0_TickNado)
        ' The table starts with no rows. Itemvalue and Savetable work on what Opentable last read,
        ' so the rows the handlers write, 1 to 6, must already be in the file.
        Reg("Окно3.Таблица1", New runTab)

        ' Окно4: the registration.
        Окно40Окно40 = Okno("Окно4.Окно4", "Регистрация", 300, 140, AddressOf Окно40Окно40_DisposedEnd, AddressOf Окно40Окно40_FormClosingNado)
        ' These labels have Nothing as their name, so they are placed but not registered, and no
        ' code can look them up.
        Put(Nothing, Окно40Окно40, New Label, 12, 15, 70, 20, "Фамилия")
        Put(Nothing, Окно40Окно40, New Label, 12, 45, 70, 20, "Имя")
        Put(Nothing, Окно40Окно40, New Label, 12, 75, 70, 20, "Email")
        ' With "Нет", TextBoxAllow lets every key through, unlike the settings boxes made with
        ' "Да".
        Tekst("Окно4.Текст1", Окно40Окно40, 90, 12, "Нет", AddressOf Окно40Текст10_KeyPressNado)
        Tekst("Окно4.Текст2", Окно40Окно40, 90, 42, "Нет", AddressOf Окно40Текст20_KeyPressNado)
        Tekst("Окно4.Текст3", Окно40Окно40, 90, 72, "Нет", AddressOf Окно40Текст30_KeyPressNado)
        Окно40Кнопка10 = Put("Окно4.Кнопка1", Окно40Окно40, New runB, 90, 104, 120, 26, "Сохранить")

        _Полезные_объекты0_Полезные_объекты0 = Okno("Полезные объекты.Полезные объекты", "Полезные объекты", 300, 200, AddressOf _Полезные_объекты0_Полезные_объекты0_DisposedEnd, AddressOf _Полезные_объекты0_Полезные_объекты0_FormClosingNado)

        Окно10Окно10.Props.Visible = "Да"
        ' The flag drops before Created is raised. Otherwise every Created handler, Окно4's among
        ' them, would exit at once.
        RunProj.isINITIALIZATED = False
        ' The array order is the order of Created. Окно1 runs first, so anything its handler puts
        ' in ПамятьФамилия is there when Окно4 decides.
        For Each f In {Окно10Окно10, Окно20Окно20, Окно30Окно30, Окно40Окно40, _Полезные_объекты0_Полезные_объекты0}
            f.RaiseCreated()
        Next
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws on a name already present or on Nothing, so each unique name can be
    ''' registered only once. Returning obj as T lets callers keep its type without a cast.
    ''' </summary>
    Private Function Reg(Of T)(ByVal name As String, ByVal obj As T) As T
        RunProj.UniqNames.Add(name, obj)
        Return obj
    End Function

    ''' <summary>Places a control on its window and registers it, unless it has no name.</summary>
    Private Function Put(Of T As Control)(ByVal name As String, ByVal parent As Control, ByVal c As T, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, Optional ByVal text As String = "") As T
        c.SetBounds(x, y, w, h)
        c.Text = text
        parent.Controls.Add(c)
        If name IsNot Nothing Then Reg(name, c)
        Return c
    End Function

    Private Function Okno(ByVal name As String, ByVal text As String, ByVal w As Integer, ByVal h As Integer, ByVal disposedEnd As EventHandler, ByVal closingNado As FormClosingEventHandler) As runF
        ' ClientSize sets the inside area, for example 800 by 600 for Окно1; the frame and title
        ' bar add to the outer size.
        Dim f = Reg(name, New runF With {.Text = text, .ClientSize = New Size(w, h)})
        ' Every window gets these two handlers; the caller adds any others, such as Created.
        AddHandler f.Disposed, disposedEnd
        AddHandler f.FormClosing, closingNado
        Return f
    End Function

    Private Function Brauzer(ByVal name As String, ByVal parent As runF, ByVal statusNado As EventHandler, ByVal newWindowNado As ComponentModel.CancelEventHandler) As runW
        ' Nothing here docks or sizes the browser. Окно1 docks its own with Fill, and the one on
        ' Окно2 is hidden.
        Dim b = Reg(name, New runW)
        parent.Controls.Add(b)
        AddHandler b.StatusTextChanged, statusNado
        AddHandler b.NewWindow, newWindowNado
        Return b
    End Function

    Private Function Punkt(ByVal name As String, ByVal menu As MenuStrip, ByVal text As String, ByVal click As EventHandler) As runMMs
        Dim m = Reg(name, New runMMs With {.Text = text})
        menu.Items.Add(m)
        AddHandler m.Click, click
        Return m
    End Function

    ''' <summary>
    ''' Every check box goes on Окно30Окно30 at x 12, so this may run only after that window is
    ''' assigned. y picks the row, and the four boxes sit 30 pixels apart.
    ''' </summary>
    Private Function Galochka(ByVal name As String, ByVal y As Integer, ByVal text As String, ByVal changed As EventHandler) As runCB
        Dim cb = Put(name, Окно30Окно30, New runCB, 12, y, 240, 22, text)
        AddHandler cb.CheckedChanged, changed
        Return cb
    End Function

    Private Function Tekst(ByVal name As String, ByVal parent As runF, ByVal x As Integer, ByVal y As Integer, ByVal onlyNumbers As String, ByVal keyPressNado As KeyPressEventHandler) As runT
        ' TextBoxAllow reads OnlyNumbers on each key press, so setting it after the box is placed
        ' is enough.
        Dim t = Put(name, parent, New runT, x, y, 120, 22)
        t.Props.OnlyNumbers = onlyNumbers
        AddHandler t.KeyPress, keyPressNado
        Return t
    End Function

    Private Function Taimer(ByVal name As String, ByVal tickNado As EventHandler) As runTm
        ' The timers are also WithEvents fields of CodeAlg, so each tick runs both the handler
        ' added here and CodeAlg's Tick handler. Registering a timer doesn't start it; only Start
        ' does.
        Dim tm = Reg(name, New runTm)
        AddHandler tm.Tick, tickNado
        Return tm
    End Function
End Module
