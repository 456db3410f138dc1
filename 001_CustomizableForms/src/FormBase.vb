' Gives derived forms their identity for event wiring: the full type name, and the FormID read
' from a FormIDAttribute, including one inherited from a base class. OnInit then builds an
' EventsManager, which attaches controller handlers to the form's controls. Forms without the
' attribute get no wiring.
Imports System.Reflection
Imports PRIRORA.Harvest.Framework.CustomFormProcessing

Partial Public Class FormBase

    Private FormID, FormName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormName = Me.GetType.FullName
        FormID = GetFormID()

    End Sub

    Private Function GetFormID() As String
        Try
            If Me.GetType.IsDefined(GetType(FormIDAttribute), True) Then
                Dim myFormIDAttribute As FormIDAttribute = CType(Attribute.GetCustomAttribute(Me.GetType, GetType(FormIDAttribute)), FormIDAttribute)
                If Not myFormIDAttribute Is Nothing Then
                    GetFormID = myFormIDAttribute.FormID
                End If
            Else
                GetFormID = Nothing
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Function

    Protected Overridable Sub OnInit()
        Try
            If Not FormID Is Nothing Then
                ' The manager is not kept; the delegates it adds to the controls keep the
                ' controllers reachable.
                Dim objEventsManager As EventsManager = New EventsManager(FormID, FormName, Me)
            Else
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Throw ex
        End Try
    End Sub

End Class
