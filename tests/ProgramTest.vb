<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as Sub Main does, without its message loop, and puts back the table file
''' and closes the windows afterwards.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable
    Protected Shared ReadOnly Table As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "baza", "config.mivorix")
    Private ReadOnly saved As String = IO.File.ReadAllText(Table)
    Protected Shared ReadOnly Boxes As String() = {"Окно3.ТекстНовостей", "Окно3.ТекстСообщ", "Окно3.ТекстВидео", "Окно3.ТекстМуз"}

    Protected Sub Start()
        Zapusk.Sozdat()
    End Sub

    ''' <summary>Raises an event the way the control itself does, through its protected On… method.</summary>
    Protected Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllText(Table, saved)
        For Each f In RunProj.UniqNames.Values.OfType(Of runF)()
            f.Props.MainForm = "Нет"
            f.Dispose()
        Next
    End Sub
End Class
