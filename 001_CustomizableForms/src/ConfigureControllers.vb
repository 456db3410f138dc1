' Lets the user pick an assembly file, lists the controller types found in it, and records the
' chosen controller against FormID. The picker fills the combo box from a DataTable, showing its
' TypeName column and using its ID column as the value. The OK button then reads that selection
' and the assembly path back from the controls, so the picker must run first or OK exits on an
' empty selection.
Imports PRIRORA.Harvest.Framework.CustomFormProcessing

Partial Public Class ConfigureControllers

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public FormID As String
    Dim _ReflectionHelper As ReflectionHelper = New ReflectionHelper

    Private Sub btnAssemblyPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssemblyPicker.Click
        Try
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim myAssemblyPath As String = Me.OpenFileDialog1.FileName
                Dim myAssembly As System.Reflection.Assembly = _ReflectionHelper.LoadAssembly(myAssemblyPath)
                Me.txtAssembly.Text = myAssemblyPath
                If Not myAssembly Is Nothing Then
                    Dim listOfControllers As DataTable = _ReflectionHelper.GetControllers(myAssembly)
                    Me.cboControllers.DataSource = listOfControllers
                    Me.cboControllers.DisplayMember = "TypeName"
                    Me.cboControllers.ValueMember = "ID"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If cboControllers.SelectedItem Is Nothing Then Exit Sub
            Dim objDbHelper As DbHelper = New DbHelper
            ' SelectedValue must hold a Guid from the ID column or the cast throws, which is
            ' published and shown like any other error.
            objDbHelper.AddController(Me.FormID, CType(Me.cboControllers.SelectedValue, Guid), Me.txtAssembly.Text, cboControllers.SelectedItem(1).ToString())
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
