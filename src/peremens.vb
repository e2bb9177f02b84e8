''' <summary>
''' Shared values and helpers of the running project, reached by the event code of CodeAlg.
''' </summary>
Public Module peremens
    Public RunProj As Proekt

    ''' <summary>The same project object as RunProj.</summary>
    Public ReadOnly Property proj As Proekt
        Get
            Return RunProj
        End Get
    End Property

    ''' <summary>True for "Да" in any case.</summary>
    Public Function DaOrNet(ByVal text As String) As Boolean
        Return UCase(text) = UCase("Да")
    End Function

    ''' <summary>True for "Да" and for "True", in any case.</summary>
    Public Function returnBoolean(ByVal text As String) As Boolean
        Return DaOrNet(text) OrElse UCase(text) = "TRUE"
    End Function

    ''' <summary>The program has one language, so the text comes back as it is.</summary>
    Public Function trans(ByVal text As String, ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal d As Boolean) As String
        Return text
    End Function

    Public Function GetObjFromUniqName(ByVal name As String) As Object
        Return RunProj.GetObjFromUniqName(name)
    End Function

    ''' <summary>
    ''' True, so the key is dropped, when the box takes only numbers and the key is neither a digit
    ''' nor a control key.
    ''' </summary>
    Public Function TextBoxAllow(ByVal sender As Object, ByVal e As KeyPressEventArgs) As Boolean
        Return DaOrNet(sender.Props.OnlyNumbers) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar)
    End Function

    ''' <summary>A link that asks for a new window opens in the same browser instead.</summary>
    Public Sub WebBrowser_NewWindowNado(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs)
        e.Cancel = True
        sender.Navigate(sender.lastLink)
    End Sub
End Module

''' <summary>
''' The running project: its state flags and the registry of every object under its unique name
''' ("Окно1.Браузер1").
''' </summary>
Public Class Proekt
    Public isINITIALIZATED As Boolean
    Public isCLOSING As Boolean
    Public UniqNames As New Dictionary(Of String, Object)
    ''' <summary>The event whose handler runs now.</summary>
    Public Sobyt As PropertysSobyt

    Public Function GetObjFromUniqName(ByVal name As String) As Object
        Return UniqNames(name)
    End Function
End Class

''' <summary>
''' One run of an event handler: it becomes the project's current event, and Zavershit puts back
''' the one before it.
''' </summary>
Public Class PropertysSobyt
    Private obj As Object, e As EventArgs, arg As Object, name As String, pred As PropertysSobyt

    Public Sub New(ByVal obj As Object, ByVal e As EventArgs, ByVal arg As Object, ByVal name As String)
        Me.obj = obj
        Me.e = e
        Me.arg = arg
        Me.name = name
        pred = RunProj.Sobyt
        RunProj.Sobyt = Me
    End Sub

    Public Sub Zavershit()
        RunProj.Sobyt = pred
    End Sub
End Class
