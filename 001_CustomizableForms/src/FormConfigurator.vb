' Lets the user pick a .NET assembly, list its types in cboForms, and for the chosen type register
' it in the database and show its controllers and control-event mappings. Changing the selection
' runs cboForms_SelectedIndexChanged, which sets FormID and _Controllers and reloads both list
' views. The buttons add or delete controllers and event mappings through DbHelper and then
' rebuild the affected list. The add and delete handlers rely on FormID and _Controllers having
' been set by a prior selection. Each list item carries its source DataRow in Tag, which the
' delete handlers read back.
Imports System.Reflection
Public Class FormConfigurator

    Dim _ReflectionHelper As New ReflectionHelper
    Dim _DBHelper As New DbHelper
    ''' <summary>
    ''' Controller rows for the current FormID, reloaded by the selection, add and delete handlers;
    ''' btnNew_Click reads its row count to decide whether mapping can start.
    ''' </summary>
    Dim _Controllers As DataTable
    ''' <summary>
    ''' Text of column 0 of the selected cboForms row; it is later parsed with New Guid, so a value
    ''' not in GUID format makes those calls throw.
    ''' </summary>
    Dim FormID As String
    ''' <summary>
    ''' Holds an instance of the selected type only while the mapping dialog is open, and is
    ''' disposed afterwards.
    ''' </summary>
    Dim Form As Form
    ''' <summary>
    ''' Only Tables(0) is read, giving the mapping rows listed in lvwEvents.
    ''' </summary>
    Dim _FormControlEvents As DataSet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, the lists are still cleared and reloaded for the current
    ''' selection.
    ''' </summary>
    Private Sub btnAssemblyPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssemblyPicker.Click
        Try
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim assembly1 As Assembly
                Dim assemblyPath As String
                assemblyPath = OpenFileDialog1.FileName
                txtAssembly.Text = assemblyPath
                ' If LoadAssembly returns Nothing, cboForms keeps its previous data source and
                ' selection.
                assembly1 = _ReflectionHelper.LoadAssembly(assemblyPath)
                If Not assembly1 Is Nothing Then
                    Dim _Types As DataTable
                    _Types = _ReflectionHelper.GetTypes(assembly1)
                    With cboForms
                        .DataSource = _Types
                        .DisplayMember = "TypeName"
                        .ValueMember = "ID"
                    End With
                End If
            End If

            Me.lvwControllers.Items.Clear()
            Me.lvwEvents.Items.Clear()
            ' Calling the handler directly reloads both lists for whatever type is now selected,
            ' whether or not rebinding raised the event.
            Me.cboForms_SelectedIndexChanged(Me, e)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns early when no types are listed, because the steps below read SelectedItem and
    ''' FormID.
    ''' </summary>
    Private Sub btnNewController_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewController.Click
        Try
            If cboForms.Items.Count = 0 Then
                Exit Sub
            End If

            Dim _Configurator As New ConfigureControllers
            _Configurator.FormID = FormID
            _Configurator.ShowDialog()
            ' Unlike the selection handler, this passes both the form ID and the column 1 type
            ' name to GetControllers.
            _Controllers = _DBHelper.GetControllers(Me.FormID, cboForms.SelectedItem(1).ToString)
            lvwControllers.Items.Clear()
            Dim item As ListViewItem
            Dim _Row As DataRow
            For Each _Row In _Controllers.Rows
                item = New ListViewItem
                item.Text = _Row("TypeName").ToString
                item.Tag = _Row
                item.SubItems.Add(_Row("AssemblyPath").ToString)
                lvwControllers.Items.Add(item)
            Next
            ' The selection handler clears and rebuilds lvwControllers again and also reloads
            ' lvwEvents, so the list built just above is replaced.
            Me.cboForms_SelectedIndexChanged(Me, e)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both lists are cleared first, so an empty selection leaves them empty rather than stale.
    ''' </summary>
    Private Sub cboForms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        Try
            Me.lvwControllers.Items.Clear()
            Me.lvwEvents.Items.Clear()
            If Me.cboForms.SelectedItem Is Nothing Then Exit Sub
            Me.FormID = Me.cboForms.SelectedItem(0).ToString
            ' Runs on every selection change, passing the ID, the type name from column 1 and the
            ' assembly path currently in txtAssembly.
            _DBHelper.RegisterForm(Me.FormID, cboForms.SelectedItem(1).ToString, txtAssembly.Text)
            ' Only the form ID is passed here, unlike the two-argument calls in the button
            ' handlers.
            Me._Controllers = _DBHelper.GetControllers(Me.FormID)
            Dim item As ListViewItem
            Dim _Row As DataRow
            For Each _Row In _Controllers.Rows
                item = New ListViewItem
                item.Text = _Row("TypeName").ToString
                item.Tag = _Row
                item.SubItems.Add(_Row("AssemblyPath").ToString)
                lvwControllers.Items.Add(item)
            Next
            ' Getting the mapping events stored in db for specified Form' 
            _FormControlEvents = _DBHelper.GetControlEventDetails(New Guid(Me.FormID), cboForms.SelectedItem(1).ToString)
            Dim _EventRow As DataRow
            ' If New Guid fails on FormID, the exception is caught below after the controller list
            ' is already filled, so lvwEvents stays empty.
            For Each _EventRow In _FormControlEvents.Tables(0).Rows
                item = New ListViewItem
                item.Text = _EventRow("FormName").ToString
                item.Tag = _EventRow
                item.SubItems.Add(_EventRow("ControlName").ToString)
                item.SubItems.Add(_EventRow("EventName").ToString)
                item.SubItems.Add(_EventRow("ControllerName").ToString)
                item.SubItems.Add(_EventRow("SubroutineName").ToString)
                lvwEvents.Items.Add(item)
            Next

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    Function GetControls(ByVal ctrl As Control)
        Try
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

    Private Sub cboControls_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected item is used; its Tag is the DataRow stored when the list was built,
    ''' and its ControllerID column is parsed as a Guid.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If lvwControllers.SelectedItems.Count > 0 Then
                ' Lets get the Controller details from selected item tag.

                Dim _Controller As DataRow = lvwControllers.SelectedItems(0).Tag
                ' Delete the Controller Permanently.
                _DBHelper.DeleteController(New Guid(_Controller("ControllerID").ToString))

                ' Only lvwControllers is rebuilt after the deletion; lvwEvents is left as it was.
                MsgBox("Controller sucessfully deleted", MsgBoxStyle.Information, "Form Configurator")
                lvwControllers.Items.Clear()

                Me._Controllers = _DBHelper.GetControllers(Me.FormID, cboForms.SelectedItem(1).ToString)
                Dim item As ListViewItem
                Dim _Row As DataRow
                For Each _Row In _Controllers.Rows
                    item = New ListViewItem
                    item.Text = _Row("TypeName").ToString
                    item.Tag = _Row
                    item.SubItems.Add(_Row("AssemblyPath").ToString)
                    lvwControllers.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mapping needs at least one controller, and it creates an instance of the selected type so
    ''' that its controls can be offered for mapping.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            ' Configure the Focused Form with Controllers
            ' To Display the Form
            ' Add the mapping using control and Controllers' 

            If Me.cboForms.Items.Count = 0 Then
                Exit Sub
            End If

            ' Relies on _Controllers having been loaded by the selection handler; if it is
            ' Nothing, the exception is caught below and shown.
            If Me._Controllers.Rows.Count > 0 Then
                ' We have some controllers to map
                ' Lets instantiate the form object
                Dim assembly1 As Assembly = Assembly.LoadFrom(txtAssembly.Text)
                If Not assembly1 Is Nothing Then
                    ' CreateInstance looks up the column 1 name as a full type name and returns
                    ' Nothing when no such type exists; the implicit conversion to Form throws if
                    ' the instance is not a Form.
                    Form = assembly1.CreateInstance(cboForms.SelectedItem(1).ToString)
                End If
                If Not Form Is Nothing Then
                    ' The instance is never shown; only its Controls collection is handed to the
                    ' dialog along with the controllers, form ID and form name, and it is disposed
                    ' when the dialog closes.
                    Dim _ConfigureControls As New AddFormcontrolMapping
                    _ConfigureControls.ControlCol = Form.Controls
                    _ConfigureControls.Controller = Me._Controllers
                    _ConfigureControls.FormID = New Guid(Me.FormID)
                    _ConfigureControls.FormName = cboForms.SelectedItem(1).ToString
                    _ConfigureControls.ShowDialog()
                    Form.Dispose()
                End If

                ' On Successful Addition of Entry we will show them on Listview' 
                lvwEvents.Items.Clear()

                ' Getting the mapping events stored in db for specified Form' 
                _FormControlEvents = _DBHelper.GetControlEventDetails(New Guid(Me.FormID), cboForms.SelectedItem(1).ToString)
                ' The event list is refreshed even when no Form instance could be created.
                Dim item As ListViewItem
                Dim _Row As DataRow
                For Each _Row In _FormControlEvents.Tables(0).Rows
                    item = New ListViewItem
                    item.Text = _Row("FormName").ToString
                    item.Tag = _Row
                    item.SubItems.Add(_Row("ControlName").ToString)
                    item.SubItems.Add(_Row("EventName").ToString)
                    item.SubItems.Add(_Row("ControllerName").ToString)
                    item.SubItems.Add(_Row("SubroutineName").ToString)
                    lvwEvents.Items.Add(item)
                Next
            Else
                MsgBox("No controllers configured", MsgBoxStyle.Information, "Configurable Forms")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the first selected mapping, if any, and always reloads lvwEvents, so with nothing
    ''' selected it acts as a refresh.
    ''' </summary>
    Private Sub btnDeleteEventDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteEventDetails.Click
        Try
            ' If we have Any of The events existing, and Container Forms are configured
            If Me.cboForms.Items.Count = 0 Then
                Exit Sub
            End If

            ' Lets get the row and get its events row detailID
            If lvwEvents.SelectedItems.Count > 0 Then
                Dim _Row As DataRow = lvwEvents.SelectedItems(0).Tag
                ' EventMappingID is passed as the stored column value, without the Guid conversion
                ' used for ControllerID.
                _DBHelper.DeleteEventMappingDetails(_Row("EventMappingID"))
            End If

            lvwEvents.Items.Clear()

            ' Getting the mapping events stored in db for specified Form' 
            _FormControlEvents = _DBHelper.GetControlEventDetails(New Guid(Me.FormID), cboForms.SelectedItem(1).ToString)
            Dim item As ListViewItem
            Dim _Row1 As DataRow
            For Each _Row1 In _FormControlEvents.Tables(0).Rows
                item = New ListViewItem
                item.Text = _Row1("FormName").ToString
                item.Tag = _Row1
                item.SubItems.Add(_Row1("ControlName").ToString)
                item.SubItems.Add(_Row1("EventName").ToString)
                item.SubItems.Add(_Row1("ControllerName").ToString)
                item.SubItems.Add(_Row1("SubroutineName").ToString)
                lvwEvents.Items.Add(item)
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
