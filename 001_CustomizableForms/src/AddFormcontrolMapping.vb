' Lets a user link a control on a form to a controller method that handles one of that control's
' events, and then saves the link through DbHelper. On load, the caller-supplied controls and
' controllers fill two combo boxes. Picking a control lists its events. Picking an event or a
' controller loads the controller's assembly by reflection and lists the methods whose parameter
' types match the event's delegate. The add button saves the control, the method and the event,
' then joins them using the IDs the first two saves return.
Imports System.windows.Forms
Imports System.Reflection
Imports PRIRORA.Harvest.Framework.Data
Public Class AddFormcontrolMapping

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Source of the controls offered for mapping; it must be set before the form loads, since Load
    ''' iterates it directly.
    ''' </summary>
    Private _ControlCol As Control.ControlCollection
    ''' <summary>
    ''' Controller rows; the code reads the ControllerID, TypeName and AssemblyPath columns and
    ''' treats the first column as the controller ID.
    ''' </summary>
    Private _Controllers As DataTable
    Private _FormID As Guid
    Private _FormName As String

    Public Property FormName() As String
        Get
            Return _FormName
        End Get
        Set(ByVal Value As String)
            _FormName = Value
        End Set
    End Property

    Public Property FormID() As Guid
        Get
            Return _FormID
        End Get
        Set(ByVal Value As Guid)
            _FormID = Value
        End Set
    End Property

    Public Property ControlCol() As Control.ControlCollection
        Get
            Return _ControlCol
        End Get
        Set(ByVal Value As Control.ControlCollection)
            _ControlCol = Value
        End Set
    End Property

    Public Property Controller() As DataTable
        Get
            Return _Controllers
        End Get
        Set(ByVal Value As DataTable)
            _Controllers = Value
        End Set
    End Property

    Private Sub AddFormcontrolMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Each row keeps the control object itself beside its name, so later handlers can
            ' reflect on the instance through column 1 of the selected row.
            Dim dtcon As New DataTable
            dtcon.Columns.Add("Name")
            dtcon.Columns.Add("Instance", GetType(Object))
            Dim c As Control
            For Each c In _ControlCol
                Dim dr As DataRow
                dr = dtcon.NewRow
                dr(0) = c.Name
                dr(1) = c
                dtcon.Rows.Add(dr)
            Next
            cboControls.DataSource = dtcon
            cboControls.DisplayMember = "Name"
            cboControls.ValueMember = "Instance"
            cboControllers.DataSource = _Controllers
            cboControllers.DisplayMember = "TypeName"
            cboControllers.ValueMember = "ControllerID"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the method has exactly as many parameters as the event delegate's
    ''' Invoke, with identical types in each position; assignable types do not count, and the return
    ''' type is not checked. For example, with EventHandler (Object, EventArgs), a method (Object,
    ''' EventArgs) passes, but (Object, MouseEventArgs) fails at position 1.
    ''' </summary>
    Private Function ValidateEvents(ByVal mth As MethodInfo, ByVal evt As EventInfo) As Boolean
        Dim invokeMethod As MethodInfo
        Dim i As Integer
        Dim Pars1() As ParameterInfo
        Dim Pars2() As ParameterInfo
        Dim delegateType As Type
        Dim isValid As Boolean = False
        Try
            'Retornando o tipo de evento.
            delegateType = evt.EventHandlerType
            'Retornando o método do evento Invoke.
            invokeMethod = delegateType.GetMethod("Invoke")
            'Atribuindo na variável Pars1, os pametros do método.
            Pars1 = invokeMethod.GetParameters()
            'Atribuindo na variável Pars2, os pametros do método.
            Pars2 = mth.GetParameters()
            'Caso os pametros sejam iguais.
            If Pars1.Length = Pars2.Length Then
                'Caso o método não requer parametros.
                If Pars1.Length = 0 And Pars2.Length = 0 Then
                    isValid = True
                End If

                For i = 0 To Pars1.Length - 1
                    isValid = True
                    If Pars1(i).ParameterType IsNot _
                        Pars2(i).ParameterType Then
                        isValid = False
                        Exit For
                    End If
                Next
            End If


            Return isValid
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

    Private Sub cboControls_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboControls.SelectedIndexChanged
        Try
            cboDelegates.Items.Clear()
            Dim ctlType As Type
            Try
                Dim dt As New DataTable
                dt.Columns.Add("EventName")
                dt.Columns.Add("Instance", GetType(Object))
                Dim evt As EventInfo
                ' SelectedItem is a row view; index 1 is the Instance column, so this is the
                ' runtime type of the chosen control, not of the row.
                ctlType = cboControls.SelectedItem(1).GetType
                For Each evt In ctlType.GetEvents
                    Dim dr As DataRow = dt.NewRow
                    dr(0) = evt.Name
                    dr(1) = evt
                    dt.Rows.Add(dr)
                Next
                ' Clearing the source first forces the combo to rebind to the new event table.
                cboEvents.DataSource = Nothing
                cboEvents.DataSource = dt
                cboEvents.DisplayMember = "EventName"
                cboEvents.ValueMember = "Instance"
                ' Re-lists the candidate methods for the newly listed events under the current
                ' controller.
                cboControllers_SelectedIndexChanged(sender, e)


            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub cboControllers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboControllers.SelectedIndexChanged
        Try
            ' Nothing can be matched until an event is selected, so this handler returns early
            ' while the event list is still empty.
            If cboEvents.SelectedItem Is Nothing Then Exit Sub
            cboDelegates.Items.Clear()
            ' Index 0 is the first column of the selected controller row; it is used as the
            ' ControllerID filter value, and only a single matching row is processed further.
            Dim drs() As DataRow = _Controllers.Select("ControllerID='" & cboControllers.SelectedItem(0).ToString & "'")
            If Not drs Is Nothing Then
                If drs.Length = 1 Then
                    Dim assemblyPath As String = CType(drs(0)("AssemblyPath"), String)
                    Dim controllerAssembly As Assembly = Assembly.LoadFrom(assemblyPath)
                    If Not controllerAssembly Is Nothing Then
                        Dim controllerType As Type = controllerAssembly.GetType(CType(drs(0)("TypeName"), String))
                        If Not controllerType Is Nothing Then
                            Dim methods As MethodInfo()
                            ' GetMethods returns public methods, including inherited ones such as
                            ' Equals or ToString; these are filtered out only when their
                            ' signatures don't match the event.
                            methods = controllerType.GetMethods()
                            If Not methods Is Nothing Then
                                Dim Mth As MethodInfo
                                For Each Mth In methods
                                    ' Only method names are stored, so same-named overloads that
                                    ' both match appear as repeated entries.
                                    If ValidateEvents(Mth, cboEvents.SelectedItem(1)) Then cboDelegates.Items.Add(Mth.Name)
                                Next
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try
            If cboDelegates.SelectedItem Is Nothing Then Exit Sub
            Dim dh As New DbHelper
            ' Index 0 of the selected control row is its Name; the save is expected to return a
            ' single row carrying FormControlMappingID.
            Dim dsMap As DataSet = dh.RegisterFormControl(_FormID, cboControls.SelectedItem(0), _FormName)
            ' The first column of the controller row is cast to Guid, so that column must hold a
            ' Guid for this save to succeed.
            Dim dsDele As DataSet = dh.RegisterDelegate(CType(cboControllers.SelectedItem(0), Guid), CType(cboDelegates.SelectedItem, String))
            ' The event link is written only when both saves return exactly one row; otherwise
            ' nothing more is saved, and no message is shown.
            If dsDele.Tables(0).Rows.Count() = 1 And dsMap.Tables(0).Rows.Count = 1 Then
                Dim ConsubMapID As Guid = CType(dsDele.Tables(0).Rows(0)("ConSubMapID"), Guid)
                Dim FormControlMappingID As Guid = CType(dsMap.Tables(0).Rows(0)("FormControlMappingID"), Guid)
                dh.RegisterEvents(FormControlMappingID, ConsubMapID, cboEvents.SelectedItem(0))
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub cboEvents_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEvents.SelectedIndexChanged
        Try
            ' A different event can change which methods match, so the list is cleared and rebuilt
            ' for the current controller.
            cboDelegates.Items.Clear()
            cboControllers_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try

    End Sub


End Class
