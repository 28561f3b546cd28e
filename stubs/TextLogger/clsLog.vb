' Stand-in for the TextLogger logging library that the service imports (no package registry
' serves it): clsLog appends one timestamped line a call to a log file beside the program.
Imports System.IO

Public Class clsLog

    Public Enum _logLevelType
        enmDebug
        enmError
        debug
        log
        [error]
        loglevel_error
    End Enum

    Private ReadOnly LogFile As String
    Private ReadOnly WriteLock As New Object

    ''' <summary>
    ''' A relative FileName is taken from the program's own folder.
    ''' </summary>
    Public Sub New(ByVal FileName As String)
        LogFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, FileName)
    End Sub

    Public Sub Log(ByVal Message As String, ByVal ModuleName As String, Optional ByVal Level As _logLevelType = _logLevelType.log)
        SyncLock WriteLock
            File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & Level.ToString() & "] " & ModuleName & ": " & Message & Environment.NewLine)
        End SyncLock
    End Sub

    Public Sub LogException(ByVal ex As Exception, ByVal Level As _logLevelType)
        Log(ex.ToString(), ex.Source, Level)
    End Sub

End Class
