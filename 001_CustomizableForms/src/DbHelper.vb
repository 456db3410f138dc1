' Reads and writes form, controller, control and event-mapping records in SQL Server, mostly
' through stored procedures run by SqlHelper with a connection string read once in the
' constructor. Every method publishes any exception through ExceptionManager and then rethrows it,
' so callers still see the failure. AddController is the only method that opens its own connection
' and transaction: it inserts a controller row when none exists and then maps the controller to a
' form. String form IDs are parsed with New Guid, so a malformed ID throws before any database
' call.
Imports System.Configuration
Imports SSL.Harvest.Framework.Data
Imports System.Data.SqlClient

Public Class DbHelper
    ''' <summary>
    ''' Set in the constructor; other methods pass it to SqlHelper, and AddController also builds
    ''' its own connection from it.
    ''' </summary>
    Private _ConnectionString As String


    Public Sub New()
        Try
            ' A missing key yields Nothing here rather than an exception.
            _ConnectionString = ConfigurationSettings.AppSettings.Get("ConnectionString")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Runs proc_GetController with the parsed form ID and returns only the first result table.
    ''' </summary>
    Public Function GetControllers(ByVal FormID As String) As DataTable
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_GetController", New Object() {New Guid(FormID)}).Tables(0)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Uses a different procedure, proc_GetControllers, and also filters by type name.
    ''' </summary>
    Public Function GetControllers(ByVal FormID As String, ByVal TypeName As String) As DataTable
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_GetControllers", New Object() {New Guid(FormID), TypeName}).Tables(0)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True only after commit; on any failure it rolls back and rethrows, so it never
    ''' returns False.
    ''' </summary>
    Public Function AddController(ByVal FormID As String, ByVal ControllerID As Guid, ByVal AssemblyPath As String, ByVal TypeName As String) As Boolean
        Dim sqlTran As SqlTransaction, objConnection As SqlClient.SqlConnection
        Try
            ' The ID comes from Guid.ToString, so only hex digits and hyphens enter this text
            ' query.
            Dim objSQL As String = "select * from ControllerMaster where controllerID='" & ControllerID.ToString & "'"

            objConnection = New SqlClient.SqlConnection(_ConnectionString)
            objConnection.Open()
            sqlTran = objConnection.BeginTransaction
            ' This existence check gets the connection string rather than sqlTran, so it runs
            ' outside the transaction.
            If SqlHelper.ExecuteDataset(_ConnectionString, CommandType.Text, objSQL).Tables(0).Rows.Count = 0 Then
                ' No column list is given, so values fill ControllerMaster's columns in table
                ' order: ID, type name, then assembly path.
                Dim sql As String = "Insert into ControllerMaster values(@ControllerID,@TypeName,@AssemblyPath)"
                Dim objCommand As New SqlCommand(sql, objConnection, sqlTran)
                objCommand.Parameters.AddWithValue("@ControllerID", ControllerID.ToString)
                ' A null type name or path is stored as an empty string.
                objCommand.Parameters.AddWithValue("@TypeName", If(TypeName, ""))
                objCommand.Parameters.AddWithValue("@AssemblyPath", If(AssemblyPath, ""))
                objCommand.ExecuteNonQuery()
            End If


            ' The mapping insert runs on every call, even when the controller already existed,
            ' inside the same transaction as the insert.
            SqlHelper.ExecuteNonQuery(sqlTran, "proc_InsertFormControllerMapping", New Object() {New Guid(FormID), ControllerID})
            sqlTran.Commit()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' sqlTran stays Nothing if the connection failed to open, so no rollback is attempted
            ' in that case.
            If Not sqlTran Is Nothing Then sqlTran.Rollback()
            Throw ex

        Finally
            If Not objConnection Is Nothing Then objConnection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Sends the parsed form ID, type name and assembly path to proc_RegisterForm and discards the
    ''' returned dataset.
    ''' </summary>
    Public Function RegisterForm(ByVal FormID As String, ByVal TypeName As String, ByVal AssemblyPath As String)
        Try
            SqlHelper.ExecuteDataset(_ConnectionString, "proc_RegisterForm", New Object() {New Guid(FormID), TypeName, AssemblyPath})
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True once the procedure finishes; errors propagate rather than producing False.
    ''' </summary>
    Public Function DeleteController(ByVal ControllerID As Guid) As Boolean
        Try
            SqlHelper.ExecuteDataset(_ConnectionString, "proc_DeleteController", ControllerID)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the arguments as the procedure's parameter values in order and returns every result
    ''' table, not just the first.
    ''' </summary>
    Public Function RegisterFormControl(ByVal FormId As Guid, ByVal ControlName As String, ByVal TypeName As String) As DataSet
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_RegisterFormAndControls", FormId, ControlName, TypeName)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    Public Function RegisterDelegate(ByVal ControllerID As Guid, ByVal DelegateName As String) As DataSet
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_RegisterControllerAndDelegates", ControllerID, DelegateName)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Links a form control to a delegate for the named event through proc_EventMApping.
    ''' </summary>
    Public Function RegisterEvents(ByVal FormControlID As Guid, ByVal DelegateId As Guid, ByVal EventName As String) As DataSet
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_EventMApping", FormControlID, DelegateId, EventName)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns all result tables from proc_GetEventDetails for the given form ID and name.
    ''' </summary>
    Public Function GetControlEventDetails(ByVal FormID As Guid, ByVal FormName As String) As DataSet
        Try
            Return SqlHelper.ExecuteDataset(_ConnectionString, "proc_GetEventDetails", FormID, FormName)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex

        End Try
    End Function
    ''' <summary>
    ''' Like DeleteController, this returns True or rethrows, never False.
    ''' </summary>
    Public Function DeleteEventMappingDetails(ByVal EventMappingID As Guid) As Boolean
        Try
            SqlHelper.ExecuteDataset(_ConnectionString, "proc_DeleteEventMappingDetails", EventMappingID)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

End Class
