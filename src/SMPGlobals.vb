Imports System.IO

''' <summary>
''' The larger program's globals that the player uses: its error log and its temp folder.
''' </summary>
Namespace Global.SMPGlobals

    Public Enum LogFileType
        Errors
    End Enum

    Public Module Globals

        ''' <summary>
        ''' Appends a time-stamped line to the log of that type (Errors.log) in the program's folder.
        ''' </summary>
        Public Sub WriteInLog(ByVal text As String, ByVal type As LogFileType)
            Dim logFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, type.ToString() & ".log")
            File.AppendAllText(logFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' The program's own folder under the user's temp path, where snapshots are written.
        ''' </summary>
        Public Function GetTempFolderName() As String
            Return Path.Combine(Path.GetTempPath(), Application.ProductName)
        End Function

    End Module

End Namespace
