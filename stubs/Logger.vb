' Stand-in for the NorthernApex.Logger library: file loggers that append timestamped lines to a
' log file beside the program.
Namespace NorthernApex.Logger

    Public Enum LogLevel
        Debug = 0
        Warning = 1
        [Error] = 2
    End Enum

    Public Class FileLogger
        Public ReadOnly Level As LogLevel
        Public ReadOnly FilePath As String =
            Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName) & ".log")

        Public Sub New(level As LogLevel)
            Me.Level = level
        End Sub

        Public Sub Write(level As LogLevel, text As String)
            SyncLock Me
                File.AppendAllText(FilePath, String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1}: {2}{3}", Now, level, text, Environment.NewLine))
            End SyncLock
        End Sub
    End Class

    Public Class AppLogger
        Private Shared ReadOnly mLoggers As New List(Of FileLogger)
        ' Messages logged before any logger is added, written to the first one added.
        Private Shared ReadOnly mPending As New List(Of Tuple(Of LogLevel, String, Boolean))

        Public Shared Sub Add(logger As FileLogger)
            SyncLock mLoggers
                mLoggers.Add(logger)
                For Each msg In mPending
                    If msg.Item3 OrElse msg.Item1 >= logger.Level Then logger.Write(msg.Item1, msg.Item2)
                Next
                mPending.Clear()
            End SyncLock
        End Sub

        Public Shared Sub LogMsg(level As LogLevel, format As String, ParamArray args As Object())
            Log(level, String.Format(format, args), False)
        End Sub

        Public Shared Sub LogMsgUncond(level As LogLevel, format As String, ParamArray args As Object())
            Log(level, String.Format(format, args), True)
        End Sub

        Private Shared Sub Log(level As LogLevel, text As String, uncond As Boolean)
            SyncLock mLoggers
                If mLoggers.Count = 0 Then mPending.Add(Tuple.Create(level, text, uncond))
                For Each target In mLoggers
                    If uncond OrElse level >= target.Level Then target.Write(level, text)
                Next
            End SyncLock
        End Sub
    End Class

End Namespace
