' Logging's public calls, on a real Logging writing to the day's log file.
Public Class LoggingTests
    ''' <summary>
    ''' Each test gets a new Logging, so the lists it keeps start empty.
    ''' </summary>
    Private ReadOnly log As New Logging

    Public Sub New()
        ' Every test starts with no log file, which the SendError test relies on.
        File.Delete(FormTests.LogPath())
    End Sub

    ''' <summary>
    ''' Thrown throws the exception and catches it again, so it gets a stack trace; a New Exception
    ''' that is never thrown has none.
    ''' </summary>
    Private Shared Function Thrown(message As String, Optional inner As Exception = Nothing) As Exception
        Try
            Throw New Exception(message, inner)
        Catch ex As Exception
            Return ex
        End Try
    End Function

    <Fact>
    Public Sub WriteToLog_WritesEachFormAsItReachesTheFile()
        log.WriteToLog("a", True, True)
        log.WriteToLog("b", True, False)
        log.WriteToLog("c", False, True)
        log.WriteToLog("d", False, False)
        Dim nl As String = Regex.Escape(Environment.NewLine)
        ' The pattern shows that a True first argument leaves out the line break, and a True
        ' second argument leaves out the bracketed "<…> " prefix.
        Assert.Matches("^a<[^>]+> bc" & nl & "<[^>]+> d" & nl & "$", File.ReadAllText(FormTests.LogPath()))
    End Sub

    <Fact>
    Public Sub SendError_WithoutSaveToLog_WritesNothing()
        log.SendError(Thrown("not logged"), False)
        Assert.False(File.Exists(FormTests.LogPath()))
    End Sub

    <Fact>
    Public Sub SendError_ListsEachLevelOutermostFirst_AndTheNextCallReplacesThem()
        ' Passing False only skips the file write; the lists are still filled.
        log.SendError(Thrown("outer", Thrown("middle", Thrown("inner"))), False)
        Assert.Equal({"outer", "middle", "inner"}, log.ErrorMsgs.ToArray())
        Assert.Equal(3, log.StackTraces.Count)

        ' The next call replaces the lists instead of adding to them, and a never-thrown exception
        ' adds no trace.
        log.ProcessError(New Exception("never thrown"))
        Assert.Equal({"never thrown"}, log.ErrorMsgs.ToArray())
        Assert.Empty(log.StackTraces)
        Assert.Equal("", log.AllStackTraces)
    End Sub

    <Fact>
    Public Sub ProcessError_StackTracesStopAtTheFirstInnerWithoutOne()
        log.ProcessError(Thrown("outer", New Exception("never thrown", Thrown("inner"))))
        ' The middle exception has no trace, so the traces stop there, even though the inner one
        ' has a trace, while the messages still cover all three levels.
        Assert.Equal(1, log.StackTraces.Count)
        Assert.Equal(3, log.ErrorMsgs.Count)
    End Sub
End Class
