Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Configuration

Public Class Logging
#Region "Instance variables"
    ''' <summary>
    ''' This value is the monitor that WriteToLog locks on to serialize writes to the log file.
    ''' </summary>
    Private LockingObject As String = "TheLock"
    'TheLock is used for locking in thread safety statements
    Private errorMsgArray As ArrayList
    'Contains all the errormessages
    Private errorTraceArray As ArrayList
    'Contains all the stacktraces
    Private _topMostException As Exception
    'The root exception
    Private errMsg As String
    ''' <summary>
    ''' errMsg and stMsg are replaced by every ProcessError call, so they hold only the latest
    ''' exception.
    ''' </summary>
    Private stMsg As String
    ''' <summary>
    ''' This stays empty until the first WriteToLog call opens the file.
    ''' </summary>
    Private _logFileName As String = String.Empty
    'Currently written to logfilename, used if deletgate is used ie. the GUI.
#End Region

#Region "Properties"
    Public ReadOnly Property AllErrorMessages() As String
        Get
            Return errMsg
        End Get
    End Property
    Public ReadOnly Property AllStackTraces() As String
        Get
            Return stMsg
        End Get
    End Property
    Public ReadOnly Property ErrorMsgs() As ArrayList
        Get
            Return errorMsgArray
        End Get
    End Property

    Public ReadOnly Property StackTraces() As ArrayList
        Get
            Return errorTraceArray
        End Get
    End Property

    Public ReadOnly Property TopMostException() As Exception
        Get
            Return _topMostException
        End Get
    End Property

    Public ReadOnly Property LogFileName() As String
        Get
            Return _logFileName
        End Get
    End Property
#End Region

#Region "Writing to log"

    'PRE : A string msg to write to the log and a bool to use write or write line
    'POST : The string is written to the log. A timestamp is added if not specified
    'otherwise
    Public Sub WriteToLog(ByVal msg As String, ByVal useWrite As Boolean, _
                       ByVal suppressTimeStamp As Boolean)

        'The name of the file is the date and the project name
        'The project name is read from the config file
        Dim FileName As String = Format(Now, "yyyy-MM-dd-") & _
        ConfigurationSettings.AppSettings.Get("APP_TITLE") & ".log"

        ' Holder for the logFile obj
        Dim logFile As FileStream
        'Holder for the writer
        Dim logWriter As StreamWriter

        'We want to make this process thread safe.
        'Prevents two different threads writing to the same file
        Monitor.Enter(LockingObject)
        ' Monitor.Enter comes before the Try so Exit runs only once the lock is held. If opening
        ' or writing fails, the exception reaches the caller after the lock is released.
        Try

            'Create dir if it does not exist
            If Not Directory.Exists(Environment.CurrentDirectory & "\log\") Then
                ' The log folder follows Environment.CurrentDirectory, so changing the working
                ' directory moves where later entries go.
                Directory.CreateDirectory(Environment.CurrentDirectory & "\log\")
            End If
            'Open / create the file. Share it with read access
            logFile = New FileStream( _
           Environment.CurrentDirectory & "\log\" & FileName, FileMode.Append, FileAccess.Write, FileShare.Read)

            ' This is set only after the FileStream opens, so a failed open leaves the previous
            ' name in place.
            _logFileName = Environment.CurrentDirectory & "\log\" & FileName

            'Instantiate our writer
            logWriter = New StreamWriter(logFile)
            ' Each write is flushed at once, so other readers sharing the file see it before
            ' Close.
            logWriter.AutoFlush = True
            'Write to log
            If useWrite Then
                ' The timestamp is prefixed as "<long time> msg" and matches the current culture's
                ' long time format.
                If suppressTimeStamp Then
                    Console.Write(msg)
                    logWriter.Write(msg)
                Else
                    Console.Write("<" & Now.ToLongTimeString & "> " & msg)
                    logWriter.Write("<" & Now.ToLongTimeString & "> " & msg)
                End If
            Else
                If suppressTimeStamp Then
                    Console.WriteLine(msg)
                    logWriter.WriteLine(msg)
                Else
                    Console.WriteLine("<" & Now.ToLongTimeString & "> " & msg)
                    logWriter.WriteLine("<" & Now.ToLongTimeString & "> " & msg)
                End If
            End If
            'Close the writer
            logWriter.Close()
            'Close the file
            logFile.Close()

        Finally
            'exit lock
            Monitor.Exit(LockingObject)
        End Try
    End Sub
#End Region

#Region "Writing errors to log"

    'Initializes the necessary variables and calls GetErrMsg and GetStackTrace
    'to get a formatted set of error messages / stacktraces
    Public Sub ProcessError(ByVal ex As Exception)
        'We want a list of all error messages
        errorMsgArray = New ArrayList
        'We want a list of all stacktraces
        errorTraceArray = New ArrayList
        'Make the current exception the root exception
        _topMostException = ex
        ' Format error message
        errMsg = GetErrMsg(ex)
        'Format stacktrace
        stMsg = GetStackTrace(ex)
    End Sub

    'Processes the exception and, if chosen, writes it to the log
    'Takes exception and a bool. True means that the exception should be written to the log
    'False means it should not be written
    Public Sub SendError(ByVal ex As Exception, ByVal saveToLog As Boolean)
        ' This creates new lists, so ErrorMsgs and StackTraces describe only this exception.
        ProcessError(ex)
        ' The leading CrLf puts the logged messages on the line after the timestamp.
        If saveToLog Then WriteToLog(ControlChars.CrLf & _
         "SendError logged the following: " & errMsg & _
         ControlChars.CrLf & "Stack traces: " & stMsg, False, False)
    End Sub
#End Region

#Region "Recursive help methods for SendError"
    '** THESE ARE RECURSIVE HELPMETHODS, NOT TO BE CALLED BY A CALLEE 
    'This function formats the errormessage. And makes sure that messages all are retrieved
    'by the calling function.
    'It recursively navigates down through the nested exceptions and returns a formatted error message
    'to the calling function.
    Public Function GetErrMsg(ByVal ex As Exception) As String
        ' ProcessError must run first, because errorMsgArray is Nothing until it is created there.
        Dim strErrMsg As New StringBuilder
        strErrMsg.Append(ex.Message)
        ' The outer message is added before recursing, so the list runs from outermost to
        ' innermost.
        errorMsgArray.Add(ex.Message)
        If Not ex.InnerException Is Nothing Then
            ' Each level adds a single CrLf and Tab, so indents do not accumulate. For example, A
            ' wrapping B wrapping C gives "A\r\n\tB\r\n\tC".
            strErrMsg.Append(ControlChars.CrLf & ControlChars.Tab & GetErrMsg(ex.InnerException))
        End If
        Return strErrMsg.ToString
    End Function

    'This function formats the stacktrace. And makes sure all stacktraces are added to the string
    'by the calling function.
    'It recursively navigates down through the nested exceptions as they provide the full stacktrace
    Public Function GetStackTrace(ByVal ex As Exception) As String
        Dim st As New StringBuilder
        ' StackTrace is Nothing for an exception that was never thrown.
        If Not ex.StackTrace Is Nothing Then
            st.Append(ex.StackTrace)
            errorTraceArray.Add(ex.StackTrace)
        End If
        If Not ex.InnerException Is Nothing Then
            ' Recursion stops at the first inner exception without a stack trace, so traces below
            ' it are not collected.
            If Not ex.InnerException.StackTrace Is Nothing Then
                st.Append(ControlChars.CrLf & ControlChars.Tab & GetStackTrace(ex.InnerException))
            End If
        End If
        Return st.ToString
    End Function
#End Region

End Class
