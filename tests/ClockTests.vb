' Tests KeyCodeData.HasClockChanged against the text file named by KEYCODE_EVENT_LOG, which the
' ManagementObjectSearcher stub reads. With no file, or with only an Application event three days
' ahead and a System event from today, it expects no change and no temp.txt. Once a System event
' three days ahead is added, it expects a change and that event's properties written to temp.txt
' as name,value lines.
Imports System.IO
Imports Keycode
Imports Xunit

Public Class ClockTests
    <Fact>
    Public Sub ClockHasChangedOnlyWithASystemEventAfterTheDayAfterTomorrow()
        Dim data As New KeyCodeData
        Dim eventLog As String = Path.Combine(Path.GetTempPath(), "keycode-events.txt")
        Dim tempFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "temp.txt")
        Dim ahead As String = Today.AddDays(3).ToString("yyyy-MM-dd HH:mm:ss")
        File.Delete(eventLog)
        File.Delete(tempFile)
        Environment.SetEnvironmentVariable("KEYCODE_EVENT_LOG", eventLog)
        Try
            Assert.False(data.HasClockChanged())
            File.WriteAllLines(eventLog, {"Application," + ahead + ",Not the system log", "System," + Today.ToString("yyyy-MM-dd HH:mm:ss") + ",Written today"})
            Assert.False(data.HasClockChanged())
            Assert.False(File.Exists(tempFile))

            ' The message holds a comma, but it stays whole because the stub splits each line into
            ' at most three fields.
            File.AppendAllText(eventLog, "System," + ahead + ",The system time has changed, forward" + vbLf)
            Assert.True(data.HasClockChanged())
            Assert.Equal({"Logfile,System", "TimeWritten," + ahead, "Message,The system time has changed, forward"}, File.ReadAllLines(tempFile))
        Finally
            Environment.SetEnvironmentVariable("KEYCODE_EVENT_LOG", Nothing)
            File.Delete(eventLog)
            File.Delete(tempFile)
        End Try
    End Sub
End Class
