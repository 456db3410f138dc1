Imports SSL.Harvest.Framework.Data

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Jobs 3 to 8 through DbHelper, called as the screens and EventsManager call it, against the
''' database the README's test command brings up.
''' </summary>
Public Class DbHelperTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own DbHelper
    ''' and a fresh form ID that no other test has stored.
    ''' </summary>
    Private ReadOnly db As New DbHelper
    Private ReadOnly formId As String = Guid.NewGuid().ToString()
    Private Const FormName As String = "Tests.SomeForm"
    ''' <summary>
    ''' The test assembly's own file is stored as the assembly path, and the same path is expected
    ''' back in the rows GetControllers returns.
    ''' </summary>
    Private ReadOnly assemblyPath As String = GetType(WiredController).Assembly.Location

    ''' <summary>
    ''' Counts rows with a text query on the configured connection string. It reads that string
    ''' directly rather than going through db, so it still sees the real database after PointAt has
    ''' redirected db.
    ''' </summary>
    Private Shared Function Count(ByVal table As String, ByVal column As String, ByVal id As Object) As Integer
        Dim sql As String = "select * from " & table & " where " & column & "='" & id.ToString() & "'"
        Return SqlHelper.ExecuteDataset(Configuration.ConfigurationManager.AppSettings("ConnectionString"), CommandType.Text, sql).Tables(0).Rows.Count
    End Function

    ''' <summary>
    ''' Sets DbHelper's private _ConnectionString field by reflection. If that field is renamed,
    ''' GetField gives Nothing and the call fails with a NullReferenceException.
    ''' </summary>
    Friend Shared Sub PointAt(ByVal db As DbHelper, ByVal connectionString As String)
        GetType(DbHelper).GetField("_ConnectionString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(db, connectionString)
    End Sub

    ' What AddFormcontrolMapping's Add does, then the Events Mapping list it leaves.
    Private Function MapEvent(ByVal formId As String, ByVal formName As String, ByVal controllerId As Guid, ByVal control As String, ByVal method As String) As DataRow()
        ' Each Register call is expected to return one row carrying the new ID, and RegisterEvents
        ' then joins the two under Click. Because the whole event list comes back, a second call
        ' shows whether mappings get doubled.
        Dim dsMap As DataSet = db.RegisterFormControl(New Guid(formId), control, formName)
        Dim dsDele As DataSet = db.RegisterDelegate(controllerId, method)
        Assert.Equal(1, dsMap.Tables(0).Rows.Count)
        Assert.Equal(1, dsDele.Tables(0).Rows.Count)
        db.RegisterEvents(dsMap.Tables(0).Rows(0)("FormControlMappingID"), dsDele.Tables(0).Rows(0)("ConSubMapID"), "Click")
        Return db.GetControlEventDetails(New Guid(formId), formName).Tables(0).Select()
    End Function

    <Fact>
    Public Sub ChoosingAFormAgainNeitherFailsNorDoublesIt()
        db.RegisterForm(formId, FormName, assemblyPath)
        db.RegisterForm(formId, FormName, assemblyPath)
        ' formId is new for this instance, so a single row here means the second call found the
        ' first one.
        Assert.Equal(1, Count("FormMaster", "FormID", formId))
        Assert.Empty(db.GetControllers(formId).Rows)
        Assert.Empty(db.GetControlEventDetails(New Guid(formId), FormName).Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub AnAddedControllerIsListedForItsFormOnly()
        Dim controllerId As Guid = Guid.NewGuid()
        db.RegisterForm(formId, FormName, assemblyPath)
        db.AddController(formId, controllerId, assemblyPath, "Tests.SomeController")
        ' A row holds the controller ID, type name and assembly path, in that order, and the form
        ' name must match as well as the ID.
        Dim row As DataRow = Assert.Single(db.GetControllers(formId, FormName).Select())
        Assert.Equal(New Object() {controllerId, "Tests.SomeController", assemblyPath}, row.ItemArray)
        Assert.Empty(db.GetControllers(formId, "Tests.OtherForm").Rows)
        Assert.Empty(db.GetControllers(Guid.NewGuid().ToString()).Rows)
    End Sub

    <Fact>
    Public Sub AStoredControllerAddedToAnotherFormGetsOnlyTheMapping()
        Dim controllerId As Guid = Guid.NewGuid(), otherForm As String = Guid.NewGuid().ToString()
        ' No RegisterForm is needed first. The second call reuses the stored controller, so its
        ' other path and type name are expected to be dropped and only the mapping to otherForm
        ' added.
        db.AddController(formId, controllerId, assemblyPath, "Tests.SomeController")
        db.AddController(otherForm, controllerId, "/elsewhere/Other.dll", "Tests.OtherController")
        Assert.Equal(1, Count("ControllerMaster", "ControllerID", controllerId))
        Assert.Equal("Tests.SomeController", Assert.Single(db.GetControllers(otherForm).Select())("TypeName"))
        Assert.Single(db.GetControllers(formId).Rows)
    End Sub

    <Fact>
    Public Sub AFailingAddControllerRollsBack()
        Dim controllerId As Guid = Guid.NewGuid()
        ' More failures than a pool of two connections could take if one were left open.
        PointAt(db, Configuration.ConfigurationManager.AppSettings("ConnectionString") & ";Max Pool Size=2")
        For i As Integer = 0 To 2
            Assert.Throws(Of FormatException)(Function() db.AddController("not a guid", controllerId, assemblyPath, "Tests.SomeController"))
        Next
        Assert.Equal(0, Count("ControllerMaster", "ControllerID", controllerId))
    End Sub

    <Fact>
    Public Sub DeletingAControllerTakesItsMappingsWithIt()
        Dim controllerId As Guid = Guid.NewGuid()
        db.AddController(formId, controllerId, assemblyPath, GetType(WiredController).FullName)
        Assert.Single(MapEvent(formId, FormName, controllerId, "btnGo", "Go"))
        Assert.True(db.DeleteController(controllerId))
        Assert.Empty(db.GetControllers(formId).Rows)
        Assert.Empty(db.GetControlEventDetails(New Guid(formId), FormName).Tables(0).Rows)
        ' The subroutine mapping that MapEvent made must be gone too, checked in the table itself.
        Assert.Equal(0, Count("ControllerSubroutineMapping", "ControllerID", controllerId))
    End Sub

    <Fact>
    Public Sub AMappedEventIsListedOnceAndCanBeDeleted()
        Dim controllerId As Guid = Guid.NewGuid()
        db.AddController(formId, controllerId, assemblyPath, GetType(WiredController).FullName)
        MapEvent(formId, FormName, controllerId, "btnGo", "Go")
        Dim row As DataRow = Assert.Single(MapEvent(formId, FormName, controllerId, "btnGo", "Go"))
        ' Mapping the same control, method and event twice must leave one row. Its columns run
        ' form name, control, event, controller type, method, event mapping ID and controller ID.
        Assert.Equal(New Object() {FormName, "btnGo", "Click", GetType(WiredController).FullName, "Go", row("EventMappingID"), controllerId}, row.ItemArray)
        Assert.True(db.DeleteEventMappingDetails(row("EventMappingID")))
        Assert.Empty(db.GetControlEventDetails(New Guid(formId), FormName).Tables(0).Rows)
    End Sub

    ' The wired form's controller, stored afresh as the configurator stores it.
    Private Const WiredId As String = "c3d1a2b4-5e6f-4a7b-8c9d-0e1f2a3b4c5d"
    ''' <summary>
    ''' These IDs are the ones WiredForm and WiredController carry in their FormID and ControllerID
    ''' attributes.
    ''' </summary>
    Private ReadOnly wiredControllerId As New Guid("d4e2b3c5-6f70-4b8c-9dae-1f2a3b4c5d6e")

    Private Sub StoreWiredController()
        ' Deleting first, mappings included, lets each run start from the same stored rows
        ' whatever earlier runs left behind.
        db.DeleteController(wiredControllerId)
        db.RegisterForm(WiredId, GetType(WiredForm).FullName, assemblyPath)
        db.AddController(WiredId, wiredControllerId, assemblyPath, GetType(WiredController).FullName)
    End Sub

    <Fact>
    Public Sub TheMappingDialogOffersTheMethodsThatFitTheChosenEvent()
        StoreWiredController()
        Dim mappedFormId As Guid = Guid.NewGuid()
        Using form As New WiredForm(), dialog As New AddFormcontrolMapping With {.FormID = mappedFormId, .FormName = FormName}
            dialog.ControlCol = form.Controls
            dialog.Controller = db.GetControllers(WiredId)
            dialog.Show()
            Dim events As ComboBox = dialog.Controls.Find("cboEvents", True)(0)
            Dim delegates As ComboBox = dialog.Controls.Find("cboDelegates", True)(0)
            events.SelectedIndex = events.FindStringExact("Click")
            ' Go, taking (Object, EventArgs), is expected to be offered for Click and, below, not
            ' for KeyDown.
            Assert.Equal({"Go"}, delegates.Items.Cast(Of String)())
            ' Add before a method is chosen stores nothing and shows nothing.
            Assert.Empty(ScreenTests.ClosingDialogs(Sub() ScreenTests.Click(dialog, "btnAdd")))
            Assert.Equal(0, Count("FormControlMapping", "FormID", mappedFormId))
            events.SelectedIndex = events.FindStringExact("KeyDown")
            Assert.Empty(delegates.Items)
        End Using
    End Sub

    <Fact>
    Public Sub OnInitWiresAMappedClickToTheControllerMethod()
        StoreWiredController()
        MapEvent(WiredId, GetType(WiredForm).FullName, wiredControllerId, "btnGo", "Go")
        ' The counters are Shared and only grow, so the test compares against their current
        ' values. Parallel runs are off for the whole assembly, so no other test moves them in the
        ' meantime.
        Dim initialized As Integer = WiredController.Initialized, clicked As Integer = WiredController.Clicked
        Using form As New WiredForm()
            ' The form's constructor runs OnInit, which is expected to call the controller's
            ' OnInit exactly once.
            Assert.Equal(initialized + 1, WiredController.Initialized)
            ScreenTests.Click(form.btnGo)
            Assert.Equal(clicked + 1, WiredController.Clicked)
        End Using
    End Sub
End Class
