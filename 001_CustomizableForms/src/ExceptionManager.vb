Public Class ExceptionManager
    ''' <summary>
    ''' Every catch block in this library calls this before rethrowing.
    ''' </summary>
    Public Shared Sub Publish(ByVal ex As Exception)
        Try

        Catch ex1 As Exception

        End Try

    End Sub
End Class
