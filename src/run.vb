''' <summary>
''' The run-time objects of the project. Each one offers Props, its property sheet, whose values
''' are the Russian words "Да" and "Нет" where a yes or no is meant, and MyObj, the object itself.
''' </summary>
Public Class runF
    Inherits Form
    Public Shadows Event Created As EventHandler
    Public Event Doubleclicktray As EventHandler
    Public ReadOnly Props As New PropertysF(Me)
    Public ReadOnly MyObj As runF = Me
    Friend ReadOnly Tray As New NotifyIcon

    Public Sub New()
        Tray.Icon = Icon
        AddHandler Tray.DoubleClick, Sub(s, e) RaiseEvent Doubleclicktray(Me, e)
        ' The window exists from the start, so closing it before it was ever shown runs the close
        ' rules instead of destroying it.
        CreateHandle()
    End Sub

    Friend Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The close rules call Application.Exit while an exit asks the windows. Mono's Exit, unlike
    ''' the .NET Framework's, then starts over without end; cancelling at its first window makes
    ''' that inner call do nothing, as it does there.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            MyBase.OnFormClosing(e)
        ElseIf exitAsking Then
            e.Cancel = True
        Else
            exitAsking = True
            MyBase.OnFormClosing(e)
            exitAsking = False
        End If
    End Sub
    Private Shared exitAsking As Boolean
End Class

Public Class PropertysF
    Private ReadOnly obj As runF
    Public MainForm As String = "Нет"
    Public ForbidClose As String = "Нет"

    Public Sub New(ByVal obj As runF)
        Me.obj = obj
    End Sub

    Public WriteOnly Property Visible As String
        Set(ByVal value As String)
            obj.Visible = DaOrNet(value)
        End Set
    End Property

    Public WriteOnly Property Enabled As String
        Set(ByVal value As String)
            obj.Enabled = DaOrNet(value)
        End Set
    End Property

    Public Sub Close()
        obj.Close()
    End Sub

    Public Sub Minimizetotray()
        obj.Hide()
        obj.Tray.Text = obj.Text
        obj.Tray.Visible = True
    End Sub

    Public Sub Maximizefromtray()
        obj.Tray.Visible = False
        obj.Show()
        obj.WindowState = FormWindowState.Normal
    End Sub
End Class

Public Class runW
    Inherits WebBrowser
    Public ReadOnly Props As New PropertysW(Me)
    Public ReadOnly MyObj As runW = Me
    ''' <summary>The last link that the pointer was on.</summary>
    Public lastLink As String = ""
End Class

Public Class PropertysW
    Private ReadOnly obj As runW

    Public Sub New(ByVal obj As runW)
        Me.obj = obj
    End Sub

    Public WriteOnly Property Url As String
        Set(ByVal value As String)
            obj.Navigate(value)
        End Set
    End Property

    Public WriteOnly Property Scrollbarsenabled As String
        Set(ByVal value As String)
            obj.ScrollBarsEnabled = DaOrNet(value)
        End Set
    End Property

    ''' <summary>"полностью" reloads the page completely.</summary>
    Public Sub Refreshpage(ByVal mode As String)
        obj.Refresh(If(UCase(mode) = UCase("полностью"), WebBrowserRefreshOption.Completely, WebBrowserRefreshOption.Normal))
    End Sub

    Public ReadOnly Property Documenttitle As String
        Get
            Return obj.DocumentTitle
        End Get
    End Property

    Public Property Documenttext As String
        Get
            Return obj.DocumentText
        End Get
        Set(ByVal value As String)
            obj.DocumentText = value
        End Set
    End Property
End Class

''' <summary>The property sheet of an object that offers none of its own.</summary>
Public Class Propertys
End Class

Public Class runMMs
    Inherits ToolStripMenuItem
    Public ReadOnly Props As New Propertys
    Public ReadOnly MyObj As runMMs = Me
End Class

Public Class runB
    Inherits Button
    Public ReadOnly Props As New Propertys
    Public ReadOnly MyObj As runB = Me
End Class

Public Class PropertysL
    Private ReadOnly obj As Control

    Public Sub New(ByVal obj As Control)
        Me.obj = obj
    End Sub

    Public Property Text As String
        Get
            Return obj.Text
        End Get
        Set(ByVal value As String)
            obj.Text = value
        End Set
    End Property
End Class

Public Class runL
    Inherits Label
    Public ReadOnly Props As New PropertysL(Me)
    Public ReadOnly MyObj As runL = Me
End Class

Public Class PropertysT
    Inherits PropertysL
    ''' <summary>"Да": the box takes digits only (see TextBoxAllow).</summary>
    Public OnlyNumbers As String = "Нет"

    Public Sub New(ByVal obj As runT)
        MyBase.New(obj)
    End Sub
End Class

Public Class runT
    Inherits TextBox
    Public ReadOnly Props As New PropertysT(Me)
    Public ReadOnly MyObj As runT = Me
End Class

Public Class PropertysRT
    Inherits PropertysL
    ''' <summary>"Да": clicked links open in the system's web browser.</summary>
    Public InternetLink As String = "Нет"

    Public Sub New(ByVal obj As runRT)
        MyBase.New(obj)
    End Sub

    Public Sub GoInternetLink(ByVal link As String)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Process.Start(link)
        Else
            ' Mono can't hand an address to the shell, so the desktop's opener gets it.
            Process.Start("xdg-open", link)
        End If
    End Sub
End Class

Public Class runRT
    Inherits RichTextBox
    Public ReadOnly Props As New PropertysRT(Me)
    Public ReadOnly MyObj As runRT = Me
End Class

Public Class PropertysCB
    Private ReadOnly obj As runCB

    Public Sub New(ByVal obj As runCB)
        Me.obj = obj
    End Sub

    Public ReadOnly Property Checked As String
        Get
            Return If(obj.Checked, "Да", "Нет")
        End Get
    End Property
End Class

Public Class runCB
    Inherits CheckBox
    Public ReadOnly Props As New PropertysCB(Me)
    Public ReadOnly MyObj As runCB = Me
End Class

Public Class PropertysTm
    Private ReadOnly obj As runTm
    ''' <summary>How many times the timer has ticked.</summary>
    Public IntervalCount As Integer

    Public Sub New(ByVal obj As runTm)
        Me.obj = obj
    End Sub

    ''' <summary>Milliseconds between ticks.</summary>
    Public WriteOnly Property Interval As Integer
        Set(ByVal value As Integer)
            obj.Interval = value
        End Set
    End Property

    Public Sub Start()
        obj.Start()
    End Sub

    Public Sub [Stop]()
        obj.Stop()
    End Sub
End Class

Public Class runTm
    Inherits Timer
    Public ReadOnly Props As New PropertysTm(Me)
    Public ReadOnly MyObj As runTm = Me
End Class

Public Class PropertysMem
    Public Value As String = ""
End Class

''' <summary>A memory: one value kept while the program runs.</summary>
Public Class runMem
    Public ReadOnly Props As New PropertysMem
    Public ReadOnly MyObj As runMem = Me
End Class

''' <summary>
''' A table kept in a file: UTF-8, one row a line, cells split by Tab. A path that starts with "\"
''' lies under the program's folder.
''' </summary>
Public Class PropertysTab
    Private rows As New List(Of String())

    Public Sub Opentable(ByVal path As String)
        rows.Clear()
        For Each line In IO.File.ReadAllLines(FullPath(path))
            rows.Add(line.Split(vbTab))
        Next
    End Sub

    Public Property Itemvalue(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Return rows(row)(col)
        End Get
        Set(ByVal value As String)
            rows(row)(col) = value
        End Set
    End Property

    Public Sub Savetable(ByVal path As String)
        IO.File.WriteAllLines(FullPath(path), rows.Select(Function(r) String.Join(vbTab, r)))
    End Sub

    Private Shared Function FullPath(ByVal path As String) As String
        If Not path.StartsWith("\") Then Return path
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, path.Substring(1).Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function
End Class

Public Class runTab
    Public ReadOnly Props As New PropertysTab
    Public ReadOnly MyObj As runTab = Me
End Class
