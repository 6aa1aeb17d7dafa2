' A token holding literal text in m_value, exposed through the overridable Value property. The
' main constructor passes position data to Token and stores the value. The constructor that takes
' a token copies another token through that same path.
Option Explicit On
Option Strict Off


Public Class ValueToken
    Inherits Token

    Public Sub New()
    End Sub

    Public Sub New(ByVal s As String)
        Me.New
        Me.Value = s
    End Sub

    Public Overrides Function IsValueToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)

        ' For example, "Integer?" becomes Value "Integer" with IsNullable True. String and
        ' character tokens keep their "?". The length check stops an empty value from being
        ' indexed at -1.
        If ModMain.CurrentProject IsNot Nothing AndAlso
           ModMain.CurrentProject.IsVS2008OrGreater AndAlso
           Not Me.IsStringToken AndAlso
           Not Me.IsCharacterToken AndAlso
           value.Length > 0 AndAlso
           value(value.Length - 1) = "?"c Then
            Me.IsNullable = True
            value = value.Substring(0, (value.Length - 1))
        End If
        Me.Value = value
    End Sub

    Public Sub New(ByVal t As Token)
        Call Me.New(t.LogicalLineTokenCollection, t.LogicalLineIndex, t.Value, t.IsInAttribute, t.PhysicalLinePos)

        If ModMain.CurrentProject IsNot Nothing AndAlso
           ModMain.CurrentProject.IsVS2008OrGreater Then
            ' The source's Value has already lost its "?", so its IsNullable flag must be copied
            ' here.
            Me.IsNullable = t.IsNullable
        End If
    End Sub

    Protected m_value As String
    Public Overrides Property Value() As String
        Get
            Return m_value
        End Get
        Set(ByVal Value As String)
            m_value = Value
        End Set
    End Property
End Class
