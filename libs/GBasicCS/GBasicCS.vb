Imports System.IO

Namespace GBasicCS

    ''' <summary>Trace levels; several names stand for one level.</summary>
    Public Enum TraceLevel
        ''' <summary>
        ''' Several names share each level's value. When GTrace.Write logs a level with ToString,
        ''' the name written can be any alias of that value, for example "Error", "ERR_" or
        ''' "TraceError" for 1.
        ''' </summary>
        [Error] = 1
        ERR_ = 1
        TraceError = 1
        Warning = 2
        Information = 3
        eInfo = 3
        msg_ = 3
        Verbose = 4
    End Enum

    Public Enum TraceSourceEnum
        GTEGAutomat = 1
        GTEGAdmin = 2
    End Enum

    ''' <summary>Appends timestamped lines to the log file of one trace source, in the system's temp folder.</summary>
    Public Class GTrace
        Public ReadOnly Property FileName As String

        Public Sub New(ByVal source As TraceSourceEnum)
            ' The log file is named after the enum member, so GTEGAdmin writes GTEGAdmin.log in
            ' the temp folder. Every GTrace made for the same source appends to that one file.
            FileName = Path.Combine(Path.GetTempPath(), source.ToString() & ".log")
        End Sub

        Public Sub Write(ByVal level As TraceLevel, ByVal text As String)
            Try
                ' Each call opens, appends and closes the file, so no handle stays open between
                ' writes. An IOException, such as a file locked by another process, is swallowed
                ' so that logging does not throw into the caller.
                File.AppendAllText(FileName, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & level.ToString() & " " & text & Environment.NewLine)
            Catch ex As IOException
            End Try
        End Sub
    End Class

    ''' <summary>Shows and logs the exceptions that nothing else catches.</summary>
    Public Class HandleException
        Public Shared Sub ActivateExceptionHandler()
            ' ThreadException receives exceptions from Windows Forms UI threads, and
            ' UnhandledException receives the rest. Each call adds the handlers again, so calling
            ' this twice reports every exception twice.
            AddHandler Application.ThreadException, AddressOf OnThreadException
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        End Sub

        Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
            Report(e.Exception)
        End Sub

        Private Shared Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            ' ExceptionObject may be something other than an Exception. TryCast then gives
            ' Nothing, and Report shows "Unknown error".
            Report(TryCast(e.ExceptionObject, Exception))
        End Sub

        Private Shared Sub Report(ByVal ex As Exception)
            ' The log gets ex.ToString(), with the stack trace and inner exceptions, while the
            ' user sees only ex.Message.
            Call New GTrace(TraceSourceEnum.GTEGAdmin).Write(TraceLevel.Error, If(ex Is Nothing, "Unknown error", ex.ToString()))
            MsgBox(If(ex Is Nothing, "Unknown error", ex.Message), MsgBoxStyle.Critical)
        End Sub
    End Class

    Public Class Tool
        ''' <summary>The parallel ports of this machine; none here.</summary>
        Public Shared Function GetParallelPortNames() As String()
            ' This is always an empty array, so a caller that lists ports finds none.
            Return New String() {}
        End Function
    End Class

End Namespace
