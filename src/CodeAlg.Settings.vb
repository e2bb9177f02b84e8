' Event handlers for the window Окно30 keep a settings table in step with the controls of Окно3
' and Окно1. The creation handler opens Окно3.Таблица1 from a file and reads column 1 of its rows:
' rows 0 to 3 fill four interval text boxes, and rows 4 to 6 fill three Окно1 memory values. Each
' of the four checkbox handlers starts or stops one object of Окно3, with an Interval taken from
' its text box. The text handler writes row 0 back and saves the file. Every handler returns at
' once while RunProj.isINITIALIZATED is true, and otherwise runs its work between a new
' PropertysSobyt and that object's Zavershit call.
Option Strict Off

Partial Module CodeAlg

    Public Sub Окно30Окно30_Created(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30Окно30.MyObj, e, Nothing, "Создание")
        GetObjFromUniqName("Окно2.Музыка").Props.Url = "http://prog-site.example/prog/music.php?id=0"
        GetObjFromUniqName("Окно3.Таблица1").Props.Opentable("\baza\config.mivorix")
        ' The row index picks the field and column 1 holds its value, so the row order in the
        ' stored table must match these assignments.
        GetObjFromUniqName("Окно1.ПамятьФамилия").Props.Value = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(4, 1)
        GetObjFromUniqName("Окно1.ПамятьИмя").Props.Value = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(5, 1)
        GetObjFromUniqName("Окно1.ПамятьEmail").Props.Value = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(6, 1)
        GetObjFromUniqName("Окно3.ТекстНовостей").Props.Text = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(0, 1)
        GetObjFromUniqName("Окно3.ТекстСообщ").Props.Text = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(1, 1)
        GetObjFromUniqName("Окно3.ТекстВидео").Props.Text = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(2, 1)
        GetObjFromUniqName("Окно3.ТекстМуз").Props.Text = GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(3, 1)
        ' The user line reads ПамятьИмя and ПамятьФамилия back, so it must stay after the lines
        ' that fill them from rows 5 and 4; placed earlier, it would show whatever those values
        ' held before.
        GetObjFromUniqName("Окно3.Текстовый документ1").Props.Text = "Версия программы: 1.0" & vbCrLf & _
                                                                      "Автор: Петров Пётр" & vbCrLf & _
                                                                      "Email: author@mail.example" & vbCrLf & _
                                                                      "Официальный сайт: prog-site.example, сайт-программы.example" & vbCrLf & _
                                                                      "Пользователь программы: " & GetObjFromUniqName("Окно1.ПамятьИмя").Props.Value & " " & _
                                                                      GetObjFromUniqName("Окно1.ПамятьФамилия").Props.Value

        pSobyt.Zavershit()
    End Sub

    Public Sub Окно30ГалочкаНовости0_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30ГалочкаНовости0.MyObj, e, Nothing, "Изменение отметки")
        ' Both sides are upper-cased, so Checked matches "Да" in any letter case; any other value,
        ' empty included, takes the Else branch and stops the object.
        If returnBoolean(UCase(GetObjFromUniqName("Окно3.ГалочкаНовости").Props.Checked) = UCase("Да")) Then
            ' The text is scaled by 60000, so "5" gives an Interval of 300000. The Interval is
            ' assigned before Start is called.
            GetObjFromUniqName("Окно3.Новости").Props.Interval = ToDouble(GetObjFromUniqName("Окно3.ТекстНовостей").Props.Text) * 60000
            GetObjFromUniqName("Окно3.Новости").Props.Start()
        Else
            GetObjFromUniqName("Окно3.Новости").Props.Stop()
        End If

        pSobyt.Zavershit()
    End Sub

    Public Sub Окно30ГалочкаСообщение0_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30ГалочкаСообщение0.MyObj, e, Nothing, "Изменение отметки")
        If returnBoolean(UCase(GetObjFromUniqName("Окно3.ГалочкаСообщение").Props.Checked) = UCase("Да")) Then
            ' This is the same pattern as the news handler, pairing ГалочкаСообщение with
            ' ТекстСообщ and Чат; a text of "2" gives 120000.
            GetObjFromUniqName("Окно3.Чат").Props.Interval = ToDouble(GetObjFromUniqName("Окно3.ТекстСообщ").Props.Text) * 60000
            GetObjFromUniqName("Окно3.Чат").Props.Start()
        Else
            GetObjFromUniqName("Окно3.Чат").Props.Stop()
        End If

        pSobyt.Zavershit()
    End Sub

    Public Sub Окно30ГалочкаВидео0_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30ГалочкаВидео0.MyObj, e, Nothing, "Изменение отметки")
        If returnBoolean(UCase(GetObjFromUniqName("Окно3.ГалочкаВидео").Props.Checked) = UCase("Да")) Then
            ' ТекстВидео feeds Видео the same way, so "10" gives 600000.
            GetObjFromUniqName("Окно3.Видео").Props.Interval = ToDouble(GetObjFromUniqName("Окно3.ТекстВидео").Props.Text) * 60000
            GetObjFromUniqName("Окно3.Видео").Props.Start()
        Else
            GetObjFromUniqName("Окно3.Видео").Props.Stop()
        End If

        pSobyt.Zavershit()
    End Sub

    Public Sub Окно30ГалочкаМузыки0_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30ГалочкаМузыки0.MyObj, e, Nothing, "Изменение отметки")
        If returnBoolean(UCase(GetObjFromUniqName("Окно3.ГалочкаМузыки").Props.Checked) = UCase("Да")) Then
            ' ТекстМуз feeds Музыка the same way, so "1" gives 60000.
            GetObjFromUniqName("Окно3.Музыка").Props.Interval = ToDouble(GetObjFromUniqName("Окно3.ТекстМуз").Props.Text) * 60000
            GetObjFromUniqName("Окно3.Музыка").Props.Start()
        Else
            GetObjFromUniqName("Окно3.Музыка").Props.Stop()
        End If

        pSobyt.Zavershit()
    End Sub

    Public Sub Окно30ТекстНовостей0_Textchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim pSobyt As New PropertysSobyt(Окно30ТекстНовостей0.MyObj, e, Nothing, "Изменение текста")
        ' Row 0, column 1 is the cell that the creation handler copies into ТекстНовостей, so this
        ' write is how an edit reaches the next creation.
        GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(0, 1) = GetObjFromUniqName("Окно3.ТекстНовостей").Props.Text
        ' The whole table is saved to the path it was opened from, so each text change rewrites
        ' the file.
        GetObjFromUniqName("Окно3.Таблица1").Props.Savetable("\baza\config.mivorix")
        pSobyt.Zavershit()
    End Sub

End Module
