' Indexes identifier tokens by their upper-cased fully qualified name. When the name without its
' module differs, the same token is indexed a second time under that name, so either spelling
' finds it.
Option Compare Binary
Option Explicit On
Option Strict On
Imports System.Collections
Public NotInheritable Class FullyQualifiedIdentifierIndexedCollection
    Inherits IdentifierIndexedCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Add(ByVal t As IdentifierToken)
        Try
            If t Is Nothing Then Return

            ' Keys are upper-cased. Under Option Compare Binary, Like is case-sensitive, so
            ' FindLike patterns must also be upper case to match.
            Dim fqn As String = t.FullyQualifiedName.ToUpper()
            MyBase.Add(fqn, t)
            Dim fqnwm As String = t.FullyQualifiedNameWithoutModule.ToUpper()
            If fqnwm <> fqn Then
                MyBase.Add(fqnwm, t)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function FindLike(ByVal likeStr As String) As ArrayList
        Dim returnList As New ArrayList

        ' A token stored under both names appears twice in the result when both keys match the
        ' pattern.
        For Each key As String In Me.Contents.Keys
            If key Like likeStr Then
                returnList.Add(Me.Contents.Item(key))
            End If
        Next

        Return returnList
    End Function
End Class
