''' <summary>
''' Writes an exception's full text to the event log and returns False instead of throwing if that
''' write fails.
''' </summary>
Public Class ExceptionManager
    Public Shared Function Publish(ByVal ex As Exception) As Boolean
        Try
            EventLog.WriteEntry("Customizable Forms", ex.ToString)
            Return True
        Catch ex1 As Exception
            Return False
        End Try

    End Function
End Class
