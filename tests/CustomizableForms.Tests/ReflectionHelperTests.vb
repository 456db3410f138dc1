Imports System.Reflection
Imports System.Reflection.Emit

Public Class ReflectionHelperTests
    Private ReadOnly helper As New ReflectionHelper

    <Fact>
    Public Sub FindsTheMarkedFormsAndControllersOfAnAssembly()
        Dim asm As Assembly = helper.LoadAssembly(GetType(WiredForm).Assembly.Location)
        Dim forms As DataTable = helper.GetTypes(asm)
        ' Only WiredForm in this assembly carries FormID, so one row is expected, with the GUID in
        ' column 0 and the full type name in column 1. Another marked form here would break the
        ' count.
        Assert.Equal(1, forms.Rows.Count)
        Assert.Equal(New Guid("c3d1a2b4-5e6f-4a7b-8c9d-0e1f2a3b4c5d"), forms.Rows(0)(0))
        Assert.Equal(GetType(WiredForm).FullName, forms.Rows(0)(1))
        Dim controllers As DataTable = helper.GetControllers(asm)
        Assert.Equal(1, controllers.Rows.Count)
        Assert.Equal(GetType(WiredController).FullName, controllers.Rows(0)("TypeName"))
    End Sub

    <Fact>
    Public Sub AFormIDThatIsNotAGuidFailsTheScan()
        Dim asm As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("BadForms"), AssemblyBuilderAccess.Run)
        Dim form As TypeBuilder = asm.DefineDynamicModule("BadForms").DefineType("BadForm", TypeAttributes.Public, GetType(Form))
        form.SetCustomAttribute(New CustomAttributeBuilder(GetType(FormIDAttribute).GetConstructor({GetType(String)}), {"not a guid"}))
        ' CreateType completes the type in the run-only assembly before the scan. Its FormID text
        ' is not a GUID, so the scan is expected to throw FormatException.
        form.CreateType()
        Assert.Throws(Of FormatException)(Function() helper.GetTypes(asm))
    End Sub

    <Fact>
    Public Sub ALoadFromAMissingFileFails()
        ' A path that does not exist must raise FileNotFoundException rather than give Nothing.
        Assert.Throws(Of IO.FileNotFoundException)(Function() helper.LoadAssembly("/nonexistent/Missing.dll"))
    End Sub
End Class
