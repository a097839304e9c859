Imports FlexFlow.ffInterfaces

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the modal dialog as a user would, and writes the stand-ins' data file.
Module Dialog
    Public ReadOnly DataFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StationData.ini")

    ' The data file with these lines first (the first value found wins), then the shipped settings.
    Sub WriteData(ParamArray lines As String())
        File.WriteAllLines(DataFile, lines.Concat(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Shipped.ini"))))
    End Sub

    ' Runs raise, which shows the dialog modally; once it is up, onOpen runs, and the dialog is then
    ' closed if it is still open. Gives back the message that the dialog showed when it opened.
    Function Open(dialog As Form, raise As Action, Optional onOpen As Action = Nothing) As String
        Dim shown As String = Nothing, failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Try
                                       shown = Find(dialog, "lblErrorMsg").Text
                                       If onOpen IsNot Nothing Then onOpen()
                                   Catch ex As Exception
                                       failure = ex
                                   Finally
                                       If dialog.Visible Then dialog.Close()
                                   End Try
                               End Sub
        timer.Start()
        raise()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.True(shown IsNot Nothing, "the dialog did not open")
        Return shown
    End Function

    Function Find(dialog As Form, name As String) As Control
        Return dialog.Controls.Find(name, True)(0)
    End Function

    Sub Click(dialog As Form, name As String)
        CType(Find(dialog, name), Button).PerformClick()
    End Sub

    ' What the stand-ins print (the signals sent) while action runs.
    Function Signals(action As Action) As String
        Dim out As New StringWriter, before As TextWriter = Console.Out
        Console.SetOut(out)
        Try
            action()
        Finally
            Console.SetOut(before)
        End Try
        Return out.ToString()
    End Function
End Module

' An alternate form that the loader can take from this assembly, whose namespace is the DLL's name.
Public Class AltForm
    Inherits Form
    Implements IFFErrorMessageForm

    Public Sub RaiseError(ex As String, Optional Value As String = "", Optional captionValue As String = "") Implements IFFErrorMessageForm.RaiseError
    End Sub

    Public Property ErrorLog As Control Implements IFFErrorMessageForm.ErrorLog
End Class
