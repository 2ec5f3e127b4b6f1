' Demonstrates the Logging class. Each button either logs a line and raises an exception or opens
' the log, and every caught exception goes to HandleError. HandleError has Logging flatten the
' exception chain into message and stack-trace text, writes it to the log and shows it in the text
' boxes. The nested buttons wrap exceptions in one or two outer layers so the chain handling can
' be seen.
Imports System.Configuration


Public Class frmMain

    Dim log As New Logging

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ex As Exception
        Try
            log = New Logging
            lblEnv.Text = "Environment: " & ConfigurationSettings.AppSettings("Environment")

        Catch ex
            HandleError(ex)
        End Try
    End Sub

    Private Sub HandleError(ByVal ex As Exception)
        log.ProcessError(ex)
        ' SendError runs ProcessError again and rebuilds the lists, so they hold only one copy of
        ' the chain.
        log.SendError(ex, True)
        txtErrMsg.Text = log.AllErrorMessages
        txtStacktrace.Text = log.AllStackTraces
        ' Messages are collected outermost first, so the last entry belongs to the innermost
        ' exception. For btnNested the list is "Error in DoSomeStuff" then "Something bad
        ' happened...", and the second one is shown.
        txtInnerErrMsg.Text = log.ErrorMsgs.Item(log.ErrorMsgs.Count - 1)
        MsgBox("An error has occurred. Error information has been logged and displayed in the appropriate boxes", MsgBoxStyle.OKOnly Or _
        MsgBoxStyle.Critical, ConfigurationSettings.AppSettings("APP_TITLE"))
    End Sub

    Private Sub btnGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGeneral.Click
        Dim ex As Exception

        Try
            log.WriteToLog("Throwing general exeption", False, False)
            Throw New Exception("This is a general Error. Notice the stacktrace and error messages")
        Catch ex
            HandleError(ex)
        End Try
    End Sub

    Private Sub btnNested_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNested.Click
        Dim ex As Exception

        Try
            log.WriteToLog("btnNested_Click clicked", False, False)
            DoSomeStuff()

        Catch ex
            HandleError(ex)
        End Try
    End Sub

    Private Function DoSomeStuff()
        Dim ex As Exception
        Try
            log.WriteToLog("In DoSomeStuff", False, False)
            Throw New Exception("Something bad happened in the try block in DoSomeStuff")
        Catch ex
            ' Passing ex as the inner exception keeps the original message and stack trace in the
            ' chain.
            Throw New Exception("Error in DoSomeStuff", ex)
        End Try
    End Function

    Private Function DoSomeMoreStuff()
        Dim ex As Exception
        Try
            log.WriteToLog("In DoSomeMoreStuff, calling DoSomeStuff", False, False)
            DoSomeStuff()

        Catch ex
            ' Wrapping again gives btnMoreNested a chain three exceptions deep.
            Throw New Exception("Error in DoSomeMoreStuff", ex)
        End Try
    End Function

    Private Sub btnMoreNested_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreNested.Click
        Dim ex As Exception
        Try
            DoSomeMoreStuff()

        Catch ex
            HandleError(ex)
        End Try
    End Sub

    Private Sub btnMath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMath.Click
        Dim ex As Exception
        Dim divisor As Integer = 0
        Dim dividend As Integer = 1


        Try
            log.WriteToLog("Throwing math error", False, False)
            ' Integer division with \ throws when the divisor is zero.
            MsgBox(dividend \ divisor)

        Catch ex
            HandleError(ex)

        End Try
    End Sub

    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim ex As Exception

        Try
            ' Writing first sets LogFileName, which stays empty until a write has happened. The
            ' quotes keep a path with spaces as one argument.
            log.WriteToLog("Log file opening...", False, False)
            Process.Start("notepad", """" & log.LogFileName & """")

        Catch ex
            HandleError(ex)
        End Try
    End Sub
End Class
