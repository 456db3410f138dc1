''' <summary>
''' Publish is expected to return True and write one Application log entry, found by a fresh GUID in
''' its text, under the source Customizable Forms, and to return False for Nothing.
''' </summary>
Public Class ExceptionManagerTests
    <Fact>
    Public Sub PublishWritesTheExceptionToTheEventLog()
        Dim marker As String = Guid.NewGuid().ToString()
        Assert.True(ExceptionManager.Publish(New InvalidOperationException(marker)))
        Dim written = New EventLog("Application").Entries.Cast(Of EventLogEntry)().Where(Function(entry) entry.Message.Contains(marker))
        Assert.Equal("Customizable Forms", Assert.Single(written).Source)
    End Sub

    <Fact>
    Public Sub PublishReturnsFalseWhenItCannotWrite()
        Assert.False(ExceptionManager.Publish(Nothing))
    End Sub
End Class
