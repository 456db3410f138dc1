''' <summary>
''' Carries no data; its Friend constructor allows only code in this assembly to create instances.
''' </summary>
Public Class ControllerArgs
    Friend Sub New()

    End Sub
End Class
