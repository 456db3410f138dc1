''' <summary>
''' Loads an assembly from a path and scans its types for FormIDAttribute or ControllerIDAttribute,
''' returning one row per match with a Guid ID and the type's full name. GetTypes and GetControllers
''' share one loop and differ only in the attribute they test, so types without it are skipped.
''' Inherited attributes count, because IsDefined is called with inherit True. A null assembly,
''' attribute text that is not a valid Guid, or a type that fails to load is published and rethrown,
''' so no partial table is returned. An assembly with no marked types yields an empty two-column
''' table.
''' </summary>
Public Class ReflectionHelper
    Public Function LoadAssembly(ByVal AssemblyPath As String) As Reflection.Assembly
        Try
            Return Reflection.Assembly.LoadFrom(AssemblyPath)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    Public Function GetTypes(ByVal objAssembly As System.Reflection.Assembly) As DataTable
        Try
            Dim Dt As DataTable
            Dt = New DataTable
            Dt.Columns.Add("ID", GetType(Guid))
            Dt.Columns.Add("TypeName", GetType(String))

            Dim aTypes() As Type

            If Not objAssembly Is Nothing Then
                aTypes = objAssembly.GetTypes()

                For Each ObjType As Type In aTypes
                    If ObjType.IsDefined(GetType(FormIDAttribute), True) Then
                        Dim dr As DataRow
                        dr = Dt.NewRow()

                        Dim myFormIDAttribute As FormIDAttribute
                        myFormIDAttribute = Attribute.GetCustomAttribute(ObjType, GetType(FormIDAttribute))

                        dr("ID") = New Guid(myFormIDAttribute.FormID)
                        dr("TypeName") = ObjType.FullName
                        Dt.Rows.Add(dr)
                    Else
                        Continue For
                    End If
                Next
                Return Dt
            Else
                Throw New Exception("Passed assembly is nothing")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
    Public Function GetControllers(ByVal objAssembly As System.Reflection.Assembly) As DataTable
        Try
            Dim Dt As DataTable
            Dt = New DataTable
            Dt.Columns.Add("ID", GetType(Guid))
            Dt.Columns.Add("TypeName", GetType(String))

            Dim aTypes() As Type

            If Not objAssembly Is Nothing Then
                aTypes = objAssembly.GetTypes()

                For Each ObjType As Type In aTypes
                    If ObjType.IsDefined(GetType(ControllerIDAttribute), True) Then
                        Dim dr As DataRow
                        dr = Dt.NewRow()

                        Dim myControllerIDAttribute As ControllerIDAttribute
                        myControllerIDAttribute = Attribute.GetCustomAttribute(ObjType, GetType(ControllerIDAttribute))

                        dr("ID") = New Guid(myControllerIDAttribute.ControllerID)
                        dr("TypeName") = ObjType.FullName
                        Dt.Rows.Add(dr)
                    Else
                        Continue For
                    End If
                Next
                Return Dt
            Else
                Throw New Exception("Passed assembly is nothing")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function
End Class
