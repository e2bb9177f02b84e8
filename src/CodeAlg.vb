' Event handlers for the program's windows and controls; the properties hold the runtime wrappers
' the handlers read. The generic handlers at the top decide how each window closes: a window set
' to forbid closing cancels the close, a main window ends the application, and any other window is
' only hidden so it can be shown again. Browsers keep the last well-formed link from their status
' text and pass new-window requests to a shared handler, text boxes filter keys through
' TextBoxAllow, and timers count their ticks. Each handler in the regions returns at once while
' RunProj.isINITIALIZATED is set. Otherwise it opens a PropertysSobyt record, finds objects by
' unique name through RunProj.GetObjFromUniqName, changes their properties and closes the record
' with Zavershit.
Partial Module CodeAlg

    ''' <summary>
    ''' Wrapper of the first window; its Props settings MainForm and ForbidClose drive the two
    ''' closing handlers below, while the region handlers reach windows by unique name instead of
    ''' through these properties.
    ''' </summary>
    Public Property Окно10Окно10 As runF
    Public Property Окно10Браузер10 As runW
    Public Property Окно10Новости0 As runMMs
    Public Property Окно10Чат0 As runMMs
    Public Property Окно10Фото0 As runMMs
    Public Property Окно10Видео0 As runMMs
    Public Property Окно10Музыка0 As runMMs
    Public Property Окно10Меню_Пункт10 As runMMs
    Public Property Окно20Окно20 As runF
    Public Property Окно20Кнопка10 As runB
    Public Property Окно30Окно30 As runF
    Public Property Окно30Текстовый_документ10 As runRT
    Public Property _Полезные_объекты0_Полезные_объекты0 As runF
    Public Property Окно30ТекстНовостей0 As runT
    Public Property Окно30ГалочкаНовости0 As runCB
    Public Property Окно30ГалочкаСообщение0 As runCB
    Public Property Окно30ГалочкаВидео0 As runCB
    Public Property Окно30ГалочкаМузыки0 As runCB

    ''' <summary>
    ''' DaOrNet turns the MainForm setting into a Boolean. For a main window, isCLOSING is set
    ''' before Application.Exit so that FormClosingNado takes its exit branch rather than cancelling
    ''' and hiding. For any other window nothing more happens here.
    ''' </summary>
    Public Sub Окно10Окно10_DisposedEnd(sender As Object, e As EventArgs)
        If peremens.DaOrNet(Окно10Окно10.Props.MainForm) = True Then
            proj.isCLOSING = True
            Application.Exit()
        Else
            'Если открыто просто окно, то выполняется обычное закрытие
        End If
    End Sub
    Public Sub Окно10Окно10_FormClosingNado(sender As Object, e As FormClosingEventArgs)
        ' Checked in this order: ForbidClose cancels any close, even one during shutdown. A main
        ' window (MainForm equal to the translated yes, compared case-insensitively) or a shutdown
        ' already under way hides the window and exits. Anything else cancels and hides. Example:
        ' a secondary window with both settings unset and isCLOSING False is hidden, not disposed.
        If DaOrNet(Окно10Окно10.Props.ForbidClose) Then
            e.Cancel = True
            'закрытие окна запрещено
        ElseIf UCase(Окно10Окно10.Props.MainForm) = UCase(trans("Да", False, False, False, False)) Or proj.isCLOSING Then
            'при закрытии просто скрывается форма. При нажатии на крестик, формы не удаляются.
            Окно10Окно10.Hide()
            Application.Exit()
        Else
            ' Cancelling keeps the form from being closed and disposed, so DisposedEnd is not
            ' reached when the user closes a plain window.
            e.Cancel = True
            Окно10Окно10.Hide()
        End If
    End Sub
    Public Sub Окно10Браузер10_StatusTextChangedNado(sender As Object, e As EventArgs)
        ' Only a non-empty status text that parses as a relative or absolute URI is kept, so other
        ' status messages leave lastLink unchanged. sender is late-bound here and must expose
        ' StatusText and lastLink.
        If sender.StatusText <> "" AndAlso Uri.IsWellFormedUriString(sender.StatusText, UriKind.RelativeOrAbsolute) Then
            sender.lastLink = sender.StatusText
        End If
    End Sub
    ''' <summary>
    ''' Passes the same sender and cancel arguments to WebBrowser_NewWindowNado, so both browser
    ''' handlers in this module share one new-window behaviour.
    ''' </summary>
    Public Sub Окно10Браузер10_NewWindowNado(sender As Object, e As ComponentModel.CancelEventArgs)
        WebBrowser_NewWindowNado(sender, e)
    End Sub

    Public Sub Окно20Окно20_DisposedEnd(sender As Object, e As EventArgs)
        If peremens.DaOrNet(Окно20Окно20.Props.MainForm) = True Then
            proj.isCLOSING = True
            Application.Exit()
        Else
            'Если открыто просто окно, то выполняется обычное закрытие
        End If
    End Sub
    ''' <summary>
    ''' Same order as for the first window: ForbidClose first, then main window or shutdown,
    ''' otherwise cancel and hide.
    ''' </summary>
    Public Sub Окно20Окно20_FormClosingNado(sender As Object, e As FormClosingEventArgs)
        If DaOrNet(Окно20Окно20.Props.ForbidClose) Then
            e.Cancel = True
            'закрытие окна запрещено
        ElseIf UCase(Окно20Окно20.Props.MainForm) = UCase(trans("Да", False, False, False, False)) Or proj.isCLOSING Then
            'при закрытии просто скрывается форма. При нажатии на крестик, формы не удаляются.
            Окно20Окно20.Hide()
            Application.Exit()
        Else
            e.Cancel = True
            Окно20Окно20.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Same status-link capture as the first browser's handler, here under the Окно20 music name.
    ''' </summary>
    Public Sub Окно20Музыка0_StatusTextChangedNado(sender As Object, e As EventArgs)
        If sender.StatusText <> "" AndAlso Uri.IsWellFormedUriString(sender.StatusText, UriKind.RelativeOrAbsolute) Then
            sender.lastLink = sender.StatusText
        End If
    End Sub
    Public Sub Окно20Музыка0_NewWindowNado(sender As Object, e As ComponentModel.CancelEventArgs)
        WebBrowser_NewWindowNado(sender, e)
    End Sub

    Public Sub Окно30Окно30_DisposedEnd(sender As Object, e As EventArgs)
        If peremens.DaOrNet(Окно30Окно30.Props.MainForm) = True Then
            proj.isCLOSING = True
            Application.Exit()
        Else
            'Если открыто просто окно, то выполняется обычное закрытие
        End If
    End Sub
    ''' <summary>
    ''' The third window follows the same three-way close rule, so closing it normally only hides
    ''' it.
    ''' </summary>
    Public Sub Окно30Окно30_FormClosingNado(sender As Object, e As FormClosingEventArgs)
        If DaOrNet(Окно30Окно30.Props.ForbidClose) Then
            e.Cancel = True
            'закрытие окна запрещено
        ElseIf UCase(Окно30Окно30.Props.MainForm) = UCase(trans("Да", False, False, False, False)) Or proj.isCLOSING Then
            'при закрытии просто скрывается форма. При нажатии на крестик, формы не удаляются.
            Окно30Окно30.Hide()
            Application.Exit()
        Else
            e.Cancel = True
            Окно30Окно30.Hide()
        End If
    End Sub
    ''' <summary>
    ''' TextBoxAllow decides whether the key is suppressed: a True result marks the keystroke
    ''' handled, so the character never reaches the text box.
    ''' </summary>
    Public Sub Окно30ТекстНовостей0_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    Public Sub Окно30ТекстСообщ0_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    Public Sub Окно30ТекстВидео0_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    Public Sub Окно30ТекстМуз0_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    ''' <summary>
    ''' Links clicked in the rich text box are opened through GoInternetLink only when its
    ''' InternetLink setting is yes; otherwise the click does nothing.
    ''' </summary>
    Public Sub Окно30Текстовый_документ10_LinkClickedNado(sender As Object, e As LinkClickedEventArgs)
        If DaOrNet(Окно30Текстовый_документ10.Props.InternetLink) Then Окно30Текстовый_документ10.Props.GoInternetLink(e.LinkText)
    End Sub
    ''' <summary>
    ''' Each tick adds one to IntervalCount, so five ticks raise it by five; how often ticks arrive
    ''' depends on the timer's interval.
    ''' </summary>
    Public Sub Окно30Новости0_TickNado(sender As Object, e As EventArgs)
        Окно30Новости0.Props.IntervalCount += 1
    End Sub
    Public Sub Окно30Музыка0_TickNado(sender As Object, e As EventArgs)
        Окно30Музыка0.Props.IntervalCount += 1
    End Sub
    Public Sub Окно30Видео0_TickNado(sender As Object, e As EventArgs)
        Окно30Видео0.Props.IntervalCount += 1
    End Sub
    Public Sub Окно30Чат0_TickNado(sender As Object, e As EventArgs)
        Окно30Чат0.Props.IntervalCount += 1
    End Sub

    ''' <summary>
    ''' Same main-window shutdown rule, applied to Окно40.
    ''' </summary>
    Public Sub Окно40Окно40_DisposedEnd(sender As Object, e As EventArgs)
        If peremens.DaOrNet(Окно40Окно40.Props.MainForm) = True Then
            proj.isCLOSING = True
            Application.Exit()
        Else
            'Если открыто просто окно, то выполняется обычное закрытие
        End If
    End Sub
    Public Sub Окно40Окно40_FormClosingNado(sender As Object, e As FormClosingEventArgs)
        If DaOrNet(Окно40Окно40.Props.ForbidClose) Then
            e.Cancel = True
            'закрытие окна запрещено
        ElseIf UCase(Окно40Окно40.Props.MainForm) = UCase(trans("Да", False, False, False, False)) Or proj.isCLOSING Then
            'при закрытии просто скрывается форма. При нажатии на крестик, формы не удаляются.
            Окно40Окно40.Hide()
            Application.Exit()
        Else
            e.Cancel = True
            Окно40Окно40.Hide()
        End If
    End Sub
    ''' <summary>
    ''' These text boxes filter input through TextBoxAllow in the same way as those of Окно30.
    ''' </summary>
    Public Sub Окно40Текст10_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    Public Sub Окно40Текст20_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub
    Public Sub Окно40Текст30_KeyPressNado(sender As Object, e As KeyPressEventArgs)
        e.Handled = TextBoxAllow(sender, e)
    End Sub

    ''' <summary>
    ''' Same shutdown rule for the useful-objects window.
    ''' </summary>
    Public Sub _Полезные_объекты0_Полезные_объекты0_DisposedEnd(sender As Object, e As EventArgs)
        If peremens.DaOrNet(_Полезные_объекты0_Полезные_объекты0.Props.MainForm) = True Then
            proj.isCLOSING = True
            Application.Exit()
        Else
            'Если открыто просто окно, то выполняется обычное закрытие
        End If
    End Sub
    ''' <summary>
    ''' Same close order for the useful-objects window: forbid, then main window or shutdown,
    ''' otherwise cancel and hide.
    ''' </summary>
    Public Sub _Полезные_объекты0_Полезные_объекты0_FormClosingNado(sender As Object, e As FormClosingEventArgs)
        If DaOrNet(_Полезные_объекты0_Полезные_объекты0.Props.ForbidClose) Then
            e.Cancel = True
            'закрытие окна запрещено
        ElseIf UCase(_Полезные_объекты0_Полезные_объекты0.Props.MainForm) = UCase(trans("Да", False, False, False, False)) Or proj.isCLOSING Then
            'при закрытии просто скрывается форма. При нажатии на крестик, формы не удаляются.
            _Полезные_объекты0_Полезные_объекты0.Hide()
            Application.Exit()
        Else
            e.Cancel = True
            _Полезные_объекты0_Полезные_объекты0.Hide()
        End If
    End Sub
#Region "Окно1.Окно1 run"
    ''' <summary>
    ''' On creation of the first window the browser, found by its unique name, is given its start
    ''' address.
    ''' </summary>
    Public Sub Окно10Окно10_Created(sender As Object, e As System.EventArgs)
        ' Every region handler begins with this guard, so none of its actions run while
        ' RunProj.isINITIALIZATED is True.
        If RunProj.isINITIALIZATED Then Exit Sub
        ' The record takes the object, the event arguments and the event's display name; keep
        ' every action between this construction and the matching Zavershit call at the end.
        Dim ram As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Создание")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/index.php?lev=0&prav=100&id=0"
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' Closing the first window sends it to the tray through Minimizetotray; this runs alongside
    ''' FormClosingNado, which separately decides between cancelling, hiding and exiting.
    ''' </summary>
    Public Sub Окно10Окно10_Formclosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Закрытие окна")
        RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Minimizetotray()
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' A double click on the tray icon restores the window through Maximizefromtray, the
    ''' counterpart of the tray minimizing on close.
    ''' </summary>
    Public Sub Окно10Окно10_Doubleclicktray(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Двойной клик по трею")
        RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Maximizefromtray()
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' After each page load the document title is compared case-insensitively with the title of the
    ''' browser's cannot-display error page. On a match the page is replaced by local HTML telling
    ''' the user there is no internet connection. Any other title leaves the loaded page as it is.
    ''' </summary>
    Public Sub Окно10Браузер10_Documentcompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Браузер10.MyObj, e, Nothing, "Страница загрузилась")
        'Перевод заголовка документа в верхний регистр
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Documenttitle) = UCase("Internet Explorer не может отобразить эту веб-страницу")) Then RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Documenttext = vbCrLf & "<body>" & vbCrLf & "<div class=warning>" & vbCrLf & "  <p><h1> Нет подключения к интернету!!!</h1> <br />" & vbCrLf & "  </p>" & vbCrLf & "  <p>Программа portal.example, не может подключиться к серверу, пожалуйста, убедитесь, что Вы подключены к интернету...<br />" & vbCrLf & "  </p>" & vbCrLf & "  <p>&nbsp;</p>" & vbCrLf & "  <p>&nbsp;</p>" & vbCrLf & "</div>" & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' Each section click sets the browser's scrollbar setting before the new address: Новости and
    ''' Видео turn scrollbars on, Чат, Фото and Музыка turn them off.
    ''' </summary>
    Public Sub Окно10Новости0_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Новости0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Scrollbarsenabled = "Да"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/index.php?lev=0&prav=200&id=0"
        ram.Zavershit()
    End Sub
    Public Sub Окно10Чат0_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Чат0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Scrollbarsenabled = "Нет"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/index.html"
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' Фото, Видео and Музыка also call Refreshpage with "полностью" after setting the address,
    ''' which Новости and Чат do not.
    ''' </summary>
    Public Sub Окно10Фото0_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Фото0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Scrollbarsenabled = "Нет"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/foto.php"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Refreshpage("полностью")
        ram.Zavershit()
    End Sub
    Public Sub Окно10Видео0_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Видео0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Scrollbarsenabled = "Да"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/video.php?lev=0&prav=250&id=0"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Refreshpage("полностью")
        ram.Zavershit()
    End Sub
    Public Sub Окно10Музыка0_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Музыка0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Scrollbarsenabled = "Нет"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Url = "http://portal.example/prog/music.php?id=0"
        RunProj.GetObjFromUniqName("Окно1.Браузер1").Props.Refreshpage("полностью")
        ram.Zavershit()
    End Sub
    ''' <summary>
    ''' The menu item shows the third window by setting Visible to yes; because that window's close
    ''' handler normally only hides it, the same form is shown again each time.
    ''' </summary>
    Public Sub Окно10Меню_Пункт10_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно10Меню_Пункт10.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Visible = "Да"
        ram.Zavershit()
    End Sub
#End Region
#Region "Окно2.Окно2 run"
    ''' <summary>
    ''' The button closes its own window, looked up by unique name, through Props.Close.
    ''' </summary>
    Public Sub Окно20Кнопка10_Click(sender As Object, e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim ram As New PropertysSobyt(Окно20Кнопка10.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Close()
        ram.Zavershit()
    End Sub
#End Region

End Module
