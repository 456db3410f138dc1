' Defines two class-level attributes that hold string IDs, which ReflectionHelper parses as Guids
' to find form and controller types in an assembly. Both attributes only store and expose the
' string.
Imports System.Diagnostics

<AttributeUsage(AttributeTargets.Class)> _
Public Class FormIDAttribute
    Inherits Attribute
    Private m_FormID As String

    ''' <summary>
    ''' Accepts any text; an invalid Guid fails only later, at New Guid in ReflectionHelper.
    ''' </summary>
    Public Sub New(ByVal FormID As String)
        Try
            m_FormID = FormID
        Catch ex As Exception
            EventLog.WriteEntry("Customizable Forms", ex.ToString)
        End Try
    End Sub

    Public ReadOnly Property FormID() As String
        Get
            Return m_FormID
        End Get
    End Property
End Class

<AttributeUsage(AttributeTargets.Class)> _
Public Class ControllerIDAttribute
    Inherits Attribute
    Private m_ControllerID As String

    Public Sub New(ByVal ControllerID As String)
        Try
            m_ControllerID = ControllerID
        Catch ex As Exception
            EventLog.WriteEntry("Customizable Forms", ex.ToString)
        End Try
    End Sub

    Public ReadOnly Property ControllerID() As String
        Get
            Return m_ControllerID
        End Get
    End Property
End Class
