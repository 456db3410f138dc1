Imports CustomizableForms

Partial Public Class Form1

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1())
    End Sub


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each click opens another configurator; Show is modeless, so the main window stays
        ' usable.
        Dim f As New FormConfigurator()
        f.Show()
    End Sub
End Class
