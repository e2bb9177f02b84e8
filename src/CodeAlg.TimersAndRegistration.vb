' Event handlers for text boxes, timers, a window and a button, plus a small structure that holds
' string and integer arrays. Each handler returns at once while peremens.RunProj.isINITIALIZATED
' is true. Otherwise it creates a PropertysSobyt for its source object, does its work, then calls
' Zavershit on that same object. The work finds project objects by unique name through
' GetObjFromUniqName and reads or sets their Props. Text edits and the button write into column 1
' of Окно3.Таблица1 and save it, timers compare a refreshed page with stored memory, and window
' creation chooses between showing Окно4 and enabling Окно1.
Imports System.Linq.Enumerable
Imports Kennedy.ManagedHooks 'хуки - глобальные события
Partial Module CodeAlg
    ''' <summary>
    ''' The Handles clauses below are bound to these WithEvents fields, so a handler runs only while
    ''' its field refers to an object that raises the event; nothing in this module assigns them.
    ''' </summary>
    Public WithEvents Окно30ТекстСообщ0 As runT
    Public WithEvents Окно30ТекстВидео0 As runT
    Public WithEvents Окно30ТекстМуз0 As runT
    Public WithEvents Окно30Новости0 As runTm
    Public WithEvents Окно30Музыка0 As runTm
    Public WithEvents Окно30Видео0 As runTm
    Public WithEvents Окно30Чат0 As runTm
    Public WithEvents Окно40Окно40 As runF
    Public WithEvents Окно40Кнопка10 As runB

    ''' <summary>
    ''' Text boxes map to rows of Окно3.Таблица1: ТекстСообщ to row 1, ТекстВидео to row 2 and
    ''' ТекстМуз to row 3, all in column 1; the button fills rows 4 to 6. Changing an index here
    ''' moves the value to another cell of the shared table.
    ''' </summary>
    Public Sub Окно30ТекстСообщ0_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30ТекстСообщ0.Textchanged
       ' Same guard in every handler: while the project reports isINITIALIZATED, the event is
       ' ignored, so property changes made at that time trigger no writes or window changes.
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        ' The last argument names the event kind; keep all work between this construction and the
        ' Zavershit call on the same object.
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30ТекстСообщ0.MyObj, e, Nothing, "Изменение текста")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(1, 1) = peremens.RunProj.GetObjFromUniqName("Окно3.ТекстСообщ").Props.Text
            ' The table is saved right after the cell is written, so every text change, down to a
            ' single keystroke, rewrites the whole table file.
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Savetable("\baza\config.mivorix")
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Same as the message handler, but the value goes to row 2.
    ''' </summary>
    Public Sub Окно30ТекстВидео0_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30ТекстВидео0.Textchanged
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30ТекстВидео0.MyObj, e, Nothing, "Изменение текста")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(2, 1) = peremens.RunProj.GetObjFromUniqName("Окно3.ТекстВидео").Props.Text
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Savetable("\baza\config.mivorix")
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Same pattern, with row 3.
    ''' </summary>
    Public Sub Окно30ТекстМуз0_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30ТекстМуз0.Textchanged
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30ТекстМуз0.MyObj, e, Nothing, "Изменение текста")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(3, 1) = peremens.RunProj.GetObjFromUniqName("Окно3.ТекстМуз").Props.Text
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Savetable("\baza\config.mivorix")
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' All four timer handlers refresh the same page, Окно2.Музыка, and compare it with
    ''' Окно2.Память1; they differ only in the text put into Окно2.Надпись1.
    ''' </summary>
    Public Sub Окно30Новости0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30Новости0.Tick
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30Новости0.MyObj, e, Nothing, "Тикнул")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Refreshpage("полностью")
            ' Память1 is not updated here, so as long as the refreshed Documenttext differs from
            ' the stored value, every tick shows Окно2 again and resets the label.
            If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно2.Память1").Props.Value <> peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Documenttext) Then
                peremens.RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Visible = "Да"
                peremens.RunProj.GetObjFromUniqName("Окно2.Надпись1").Props.Text = "Новый материал!!!"
            End If
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Same check as the news timer; only the label text differs.
    ''' </summary>
    Public Sub Окно30Музыка0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30Музыка0.Tick
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30Музыка0.MyObj, e, Nothing, "Тикнул")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Refreshpage("полностью")
            If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно2.Память1").Props.Value <> peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Documenttext) Then
                peremens.RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Visible = "Да"
                peremens.RunProj.GetObjFromUniqName("Окно2.Надпись1").Props.Text = "Новая музыка!!!"
            End If
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Same check again, with the video message.
    ''' </summary>
    Public Sub Окно30Видео0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30Видео0.Tick
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30Видео0.MyObj, e, Nothing, "Тикнул")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Refreshpage("полностью")
            If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно2.Память1").Props.Value <> peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Documenttext) Then
                peremens.RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Visible = "Да"
                peremens.RunProj.GetObjFromUniqName("Окно2.Надпись1").Props.Text = "Новое видео!!!"
            End If
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Same check again, with the chat message.
    ''' </summary>
    Public Sub Окно30Чат0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно30Чат0.Tick
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно30Чат0.MyObj, e, Nothing, "Тикнул")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Refreshpage("полностью")
            If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно2.Память1").Props.Value <> peremens.RunProj.GetObjFromUniqName("Окно2.Музыка").Props.Documenttext) Then
                peremens.RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Visible = "Да"
                peremens.RunProj.GetObjFromUniqName("Окно2.Надпись1").Props.Text = "Новое сообщение в чате!!!"
            End If
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Runs when Окно4 is created and decides whether it stays open.
    ''' </summary>
    Public Sub Окно40Окно40_Created(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно40Окно40.Created
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно40Окно40.MyObj, e, Nothing, "Создание")
            '<Protected_CODE>
            If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьФамилия").Props.Value) = UCase("")) Then
                peremens.RunProj.GetObjFromUniqName("Окно4.Окно4").Props.Visible = "Да"
            Else
                ' This pair matches the end of the button handler, so Окно1 is enabled by
                ' whichever path closes Окно4.
                peremens.RunProj.GetObjFromUniqName("Окно4.Окно4").Props.Close()
                peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Enabled = "Да"
            End If
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
    ''' <summary>
    ''' Copies the three Окно4 text fields into rows 4, 5 and 6 of column 1 of Окно3.Таблица1, saves
    ''' the table, closes Окно4 and enables Окно1.
    ''' </summary>
    Public Sub Окно40Кнопка10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно40Кнопка10.Click
       If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim ПСобытие As PropertysSobyt = New PropertysSobyt(Окно40Кнопка10.MyObj, e, Nothing, "Клик")
            '<Protected_CODE>
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(4, 1) = peremens.RunProj.GetObjFromUniqName("Окно4.Текст1").Props.Text
            ' Окно3 is shown after row 4 is written but before rows 5 and 6 and the save.
            peremens.RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Visible = "Да"
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(5, 1) = peremens.RunProj.GetObjFromUniqName("Окно4.Текст2").Props.Text
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Itemvalue(6, 1) = peremens.RunProj.GetObjFromUniqName("Окно4.Текст3").Props.Text
            ' The single save comes after all three rows are set, so the file gets all three
            ' values at once.
            peremens.RunProj.GetObjFromUniqName("Окно3.Таблица1").Props.Savetable("\baza\config.mivorix")
            peremens.RunProj.GetObjFromUniqName("Окно4.Окно4").Props.Close()
                peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Enabled = "Да"
            '</Protected_CODE>
        ПСобытие.Zavershit()
    End Sub
End Module
''' <summary>
''' The constructors fill different subsets of the three arrays, so a caller must not assume all of
''' them are set. Arrays are stored by reference, not copied.
''' </summary>
Public Structure MySplitStruct
    Public splity(), texty() As String, indexy() As Integer
    ''' <summary>
    ''' indexy is left Nothing by this overload.
    ''' </summary>
    Public Sub New(ByVal splits As String(), ByVal texts As String())
        splity = splits
        texty = texts
    End Sub
    ''' <summary>
    ''' The Boolean is never read; only texty and a one-item indexy holding 0 are set, and splity
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal nennuzhnaya_peremennaya As Boolean, ByVal ParamArray texts As String())
        texty = texts
        ReDim indexy(0)
        indexy(0) = 0
    End Sub
    Public Sub New(ByVal splits As String(), ByVal texts As String(), ByVal indexs As Integer())
        splity = splits
        texty = texts
        indexy = indexs
    End Sub
    Public Sub New(ByVal texts As String)
        ReDim splity(0)
        ' The integer 0 is converted when it is stored in the string array, so splity(0) holds
        ' "0".
        splity(0) = 0
        ReDim texty(0)
        texty(0) = texts
        ReDim indexy(0)
        indexy(0) = 0
    End Sub
End Structure
