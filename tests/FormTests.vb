<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives a real frmMain as a user would: the form is shown, a button is clicked by name,
' and the message box that HandleError opens is closed by a timer, keeping its caption.
Public Class FormTests
    Implements IDisposable

    Private ReadOnly form As New frmMain
    Private ReadOnly captions As New List(Of String)

    Public Shared Function LogPath() As String
        Return Path.Combine(Environment.CurrentDirectory, "log", Format(Now, "yyyy-MM-dd-") & "ErrorTesting.log")
    End Function

    Private Sub ClickOn(buttonName As String)
        ' Each click deletes the shared day's log first, so the log assertions only see what this
        ' click wrote.
        File.Delete(LogPath())
        form.Show()
        ' The timer's Tick runs on the UI thread during the message box's modal loop, which keeps
        ' the dialog from blocking the test forever.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The list is a snapshot, because closing forms changes
                                   ' Application.OpenForms while it is being walked.
                                   For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' Both statements after Then belong to the single-line If,
                                       ' so only the extra forms are recorded and closed, and
                                       ' frmMain stays open.
                                       If open IsNot form Then captions.Add(open.Text) : open.Close()
                                   Next
                               End Sub
        timer.Start()
        ' PerformClick runs the click handler synchronously, so it returns only after any message
        ' box has been closed by the timer.
        CType(form.Controls(buttonName), Button).PerformClick()
        ' Disposing the timer stops further ticks, so later forms are left alone.
        timer.Dispose()
    End Sub

    Private Function Box(name As String) As String
        ' Only direct children of frmMain are found by name; a missing name gives Nothing and the
        ' .Text read then fails.
        Return form.Controls(name).Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub Start_ShowsConfiguredEnvironment()
        form.Show()
        Assert.Equal("Environment: Development", Box("lblEnv"))
    End Sub

    <Fact>
    Public Sub MathButton_ShowsLogsAndAnnouncesDivideByZero()
        ClickOn("btnMath")
        ' The expected text comes from a fresh exception, so it matches the runtime's message in
        ' whatever language it uses.
        Dim message As String = New DivideByZeroException().Message
        Assert.Equal(message, Box("txtErrMsg"))
        Assert.Equal(message, Box("txtInnerErrMsg"))
        Assert.Contains("btnMath_Click", Box("txtStacktrace"))
        ' Exactly one box with this caption must have been closed.
        Assert.Equal({"ErrorTesting"}, captions)
        Dim logged As String = File.ReadAllText(LogPath())
        Assert.Contains("> Throwing math error", logged)
        Assert.Contains("SendError logged the following: " & message, logged)
    End Sub

    <Fact>
    Public Sub GeneralButton_ShowsItsMessage()
        ClickOn("btnGeneral")
        Const message As String = "This is a general Error. Notice the stacktrace and error messages"
        Assert.Equal(message, Box("txtErrMsg"))
        Assert.Equal(message, Box("txtInnerErrMsg"))
    End Sub

    <Fact>
    Public Sub NestedButton_ShowsBothLevels()
        ClickOn("btnNested")
        Assert.Equal("Error in DoSomeStuff" & ControlChars.CrLf & ControlChars.Tab &
                     "Something bad happened in the try block in DoSomeStuff", Box("txtErrMsg"))
        Assert.Equal("Something bad happened in the try block in DoSomeStuff", Box("txtInnerErrMsg"))
    End Sub

    <Fact>
    Public Sub CrazyNestedButton_ShowsThreeLevelsAndLogsCallsInOrder()
        ClickOn("btnMoreNested")
        Dim separator As String = ControlChars.CrLf & ControlChars.Tab
        Assert.Equal("Error in DoSomeMoreStuff" & separator & "Error in DoSomeStuff" & separator &
                     "Something bad happened in the try block in DoSomeStuff", Box("txtErrMsg"))
        Assert.Equal("Something bad happened in the try block in DoSomeStuff", Box("txtInnerErrMsg"))
        Dim logged As String = File.ReadAllText(LogPath())
        Dim caller As Integer = logged.IndexOf("In DoSomeMoreStuff, calling DoSomeStuff")
        ' The range from 0 to the DoSomeStuff entry proves that the caller line was found and
        ' comes before it.
        Assert.InRange(caller, 0, logged.IndexOf("> In DoSomeStuff"))
    End Sub

    <Fact>
    Public Sub ViewLogButton_OpensTheLogWithoutError()
        ClickOn("btnViewLog")
        Assert.Contains("> Log file opening...", File.ReadAllText(LogPath()))
        Assert.Equal("", Box("txtErrMsg"))
        ' No error text and no dialog show that viewing the log goes through without HandleError.
        Assert.Empty(captions)
    End Sub
End Class
