''' <summary>
''' A form and a controller marked as the configurator expects them, for the tests to find and
''' wire.
''' </summary>
<FormID("c3d1a2b4-5e6f-4a7b-8c9d-0e1f2a3b4c5d")> _
Public Class WiredForm
    Inherits FormBase

    Public ReadOnly btnGo As New Button With {.Name = "btnGo"}

    Public Sub New()
        Controls.Add(btnGo)
        OnInit()
    End Sub
End Class

<ControllerID("d4e2b3c5-6f70-4b8c-9dae-1f2a3b4c5d6e")> _
Public Class WiredController
    Implements IController

    Public Shared Initialized, Clicked As Integer

    Public Sub OnInit(ByVal Args As ControllerArgs) Implements IController.OnInit
        Initialized += 1
    End Sub

    Public Sub Go(ByVal sender As Object, ByVal e As EventArgs)
        Clicked += 1
    End Sub
End Class
