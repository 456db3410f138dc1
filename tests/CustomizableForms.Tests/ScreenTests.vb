Imports CustomizableFormsApplication_
Imports System.Reflection

Public Class ScreenTests
    Friend Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub EachClickOfTheMainButtonOpensAnotherConfigurator()
        Using main As New Form1()
            main.Show()
            Dim button As Button = Assert.Single(main.Controls.OfType(Of Button)())
            Click(button)
            Click(button)
            Dim opened = Application.OpenForms.OfType(Of CustomizableForms.FormConfigurator)().ToList()
            Assert.Equal(2, opened.Count)
            Assert.True(main.Visible And main.Enabled)
            opened.ForEach(Sub(f) f.Close())
        End Using
    End Sub
End Class
