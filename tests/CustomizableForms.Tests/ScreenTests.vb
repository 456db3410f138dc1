Imports CustomizableFormsApplication_
Imports System.Reflection

Public Class ScreenTests
    Friend Shared Sub Click(ByVal control As Control)
        ' Calls the protected OnClick by reflection, which runs the Click handlers at once on this
        ' thread, with no mouse input or message loop.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Friend Shared Sub Click(ByVal form As Form, ByVal name As String)
        ' Find searches child containers too, and a name that matches nothing makes the (0) index
        ' throw.
        Click(form.Controls.Find(name, True)(0))
    End Sub

    ' Runs the action while a timer closes each modal window it opens, as a user would, and
    ' returns the kinds of window closed, in order.
    Friend Shared Function ClosingDialogs(ByVal action As Action) As List(Of String)
        Dim closed As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread inside a modal window's own message loop,
        ' which is how it can close a window that is blocking action. A window that is gone before
        ' a tick is never recorded.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' ToList copies the modal forms first, since closing one
                                       ' removes it from OpenForms while the loop runs.
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           closed.Add(f.GetType().Name)
                                           f.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return closed
    End Function

    <Fact>
    Public Sub EachClickOfTheMainButtonOpensAnotherConfigurator()
        Using main As New Form1()
            main.Show()
            Dim button As Button = Assert.Single(main.Controls.OfType(Of Button)())
            Click(button)
            Click(button)
            Dim opened = Application.OpenForms.OfType(Of CustomizableForms.FormConfigurator)().ToList()
            ' Both configurators are open while main stays usable, so they were shown modeless. A
            ' modal one would have blocked the first Click, since nothing here closes it.
            Assert.Equal(2, opened.Count)
            Assert.True(main.Visible And main.Enabled)
            opened.ForEach(Sub(f) f.Close())
        End Using
    End Sub

    <Fact>
    Public Sub CancellingTheFirstAssemblyPickOrAddingNoControllerDoesNothing()
        Using configurator As New FormConfigurator, dialog As New ConfigureControllers With {.FormID = Guid.NewGuid().ToString()}
            configurator.Show()
            ' Closing the picker's modal dialog stands in for cancelling it, and no other window
            ' may follow.
            Assert.Equal({"DialogForm"}, ClosingDialogs(Sub() Click(configurator, "btnAssemblyPicker")))
            dialog.Show()
            Assert.Empty(ClosingDialogs(Sub() Click(dialog, "btnOK")))
        End Using
    End Sub

    <Fact>
    Public Sub ADatabaseFailureIsShownAndNotThrownOutOfTheConfigurator()
        Using configurator As New FormConfigurator
            configurator.Show()
            Dim forms As ComboBox = configurator.Controls.Find("cboForms", True)(0)
            forms.DataSource = New ReflectionHelper().GetTypes(GetType(WiredForm).Assembly)
            ' Clearing the selection makes the choice of index 0 below raise a selection change.
            forms.SelectedIndex = -1
            ' The database goes away: nothing listens where the configurator's DbHelper points.
            DbHelperTests.PointAt(GetType(FormConfigurator).GetField("_DBHelper", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(configurator), "Data Source=127.0.0.1,1;User ID=none;Password=none;Connect Timeout=1")
            ' Port 1 on loopback with a one-second timeout makes each database call fail fast. The
            ' expected windows are a message box, the controller dialog, then a second message
            ' box.
            Assert.Equal({"MessageBoxForm", "ConfigureControllers", "MessageBoxForm"}, ClosingDialogs(Sub()
                                                                                                         forms.SelectedIndex = 0
                                                                                                         Click(configurator, "btnNewController")
                                                                                                     End Sub))
        End Using
    End Sub
End Class
