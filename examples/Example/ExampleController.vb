''' <summary>
''' A controller whose ShowRan handler shows an information box naming the sender, which must be a
''' Control.
''' </summary>
<ControllerID("9a4e7d20-5c3b-4f18-a6e2-71b0c8d4f359")> _
Public Class ExampleController
    Inherits ControllerBase

    Public Sub ShowRan(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("ExampleController.ShowRan ran for " & CType(sender, Control).Name, MsgBoxStyle.Information, "Example")
    End Sub
End Class
