' Wires events of a form's top-level controls to methods on controller objects, using details
' stored per form. The constructor loads and creates every controller listed for the form, keyed
' by its ControllerID text. It then reads the event rows and binds each row's control event to the
' named method of the matching controller. Controllers must exist before AttachEvents runs, since
' each delegate is bound to a live instance. Every failure is published and rethrown, so one bad
' row stops the whole setup.
Imports System.Reflection
Imports PRIRORA.Harvest.Framework.CustomFormProcessing

Public Class EventsManager

    Dim _Form As System.Windows.Forms.Form
    Dim _FormID As Guid
    Dim _FormName As String
    Dim dsEventDetails As DataSet
    Dim _Controllers As Hashtable = New Hashtable
    Dim objDbHelper As DbHelper

#Region "Constructor"
    Public Sub New(ByVal FormID As String, ByVal FormName As String, ByVal Form As System.Windows.Forms.Control)
        Try
            _Form = Form
            ' A FormID string that is not a valid GUID throws here, before any controller is
            ' loaded.
            _FormID = New Guid(FormID)
            _FormName = FormName
            objDbHelper = New DbHelper
            InstantiateControllers()
            dsEventDetails = objDbHelper.GetControlEventDetails(_FormID, FormName)
            AttachEvents()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Sub
#End Region

    Public Function AttachEvents() As Boolean
        Try
            Dim ctrl As System.Windows.Forms.Control
            ' Only direct children of the form are walked; controls nested inside panels or other
            ' containers are never matched.
            For Each ctrl In Me._Form.Controls
                Dim myEventDetails As DataRow() = FetchEventDetails(ctrl.Name)
                If Not myEventDetails Is Nothing Then
                    Dim objRow As DataRow
                    For Each objRow In myEventDetails
                        Dim myEvent As String = objRow("EventName")
                        Dim mySubRoutineName As String = objRow("SubroutineName")
                        Dim myControllerID As String = objRow("ControllerID").ToString
                        ' Rows whose controller was not loaded are skipped silently.
                        If _Controllers.ContainsKey(myControllerID) Then
                            Dim myController As Object = _Controllers(myControllerID)
                            If Not myController Is Nothing Then
                                ' The null-conditional yields Nothing when the control type has no
                                ' event of that name, so such rows are skipped.
                                Dim myEventHandler As Type = ctrl.GetType.GetEvent(myEvent)?.EventHandlerType 'get the type of the event handler
                                If Not myEventHandler Is Nothing Then
                                    ' Binding by method name raises an exception if the controller
                                    ' has no matching method, which aborts the loop for all
                                    ' remaining controls.
                                    Dim myDelegate As [Delegate] = [Delegate].CreateDelegate(myEventHandler, myController, mySubRoutineName) 'create a delegate to hold the reference to the event handler
                                    If Not myDelegate Is Nothing Then
                                        ctrl.GetType.GetEvent(myEvent).AddEventHandler(ctrl, myDelegate) 'associate an event with a method in the handler
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

    Private Function FetchEventDetails(ByVal ControlName As String) As DataRow()
        Try
            ' Single quotes are doubled so the name stays a literal in the filter; a control named
            ' btn'A gives ControlName='btn''A'.
            Return dsEventDetails.Tables(0).Select("ControlName='" & Replace(ControlName, "'", "''") & "'")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

    Private Function InstantiateControllers()
        Try
            Dim ctrls As DataTable = objDbHelper.GetControllers(_FormID.ToString, _FormName)
            Dim dr As DataRow
            For Each dr In ctrls.Rows
                Dim ctrlAssemblyPath As String = dr("AssemblyPath")
                Dim ctrlTypeName As String = dr("TypeName")
                Dim ctrlID As String = dr("ControllerID").ToString
                Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(ctrlAssemblyPath)
                If Not myAssembly Is Nothing Then
                    Dim myObject As Object = myAssembly.CreateInstance(ctrlTypeName)
                    If Not myObject Is Nothing Then
                        ' A repeated ControllerID makes Hashtable.Add throw, ending instantiation.
                        _Controllers.Add(ctrlID, myObject)
                        If TypeOf myObject Is IController Then CType(myObject, IController).OnInit(New ControllerArgs)
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

End Class
