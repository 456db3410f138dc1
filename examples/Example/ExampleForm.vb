''' <summary>
''' A form wired at run time: its button's events are attached by OnInit from the mappings
''' made in the configurator.
''' </summary>
<FormID("3f6b2c1e-8d4a-4e57-9b1f-2a7c5d9e0b14")> _
Public Class ExampleForm
    Inherits FormBase

    Friend btnRun As Button

    Public Shared Sub Main()
        Application.Run(New ExampleForm())
    End Sub

    Public Sub New()
        MyBase.New()
        btnRun = New Button With {.Name = "btnRun", .Text = "Run", .Location = New Point(16, 16)}
        Controls.Add(btnRun)
        Text = "Example"
        OnInit()
    End Sub
End Class
