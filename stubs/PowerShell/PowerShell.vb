' Stand-in for Windows PowerShell's hosting API (System.Management.Automation: PowerShell,
' PSObject, PSCommand), which can't be had here. PowerShell remoting commands other machines and
' isn't rebuilt: this plain stand-in keeps the scripts and parameters it is given, runs none of
' them, and answers as a machine with no remote sessions and no matching processes does: Invoke
' returns no objects, BeginInvoke completes at once.
Imports System.Collections.ObjectModel
Imports System.Threading

Namespace System.Management.Automation

    Public Class PSMemberInfo
        Friend Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
    End Class

    Public Class PSMemberInfoCollection
        Implements IEnumerable(Of PSMemberInfo)

        Private ReadOnly m_Members As New List(Of PSMemberInfo)

        Friend Sub Add(member As PSMemberInfo)
            m_Members.Add(member)
        End Sub

        ''' <summary>The member of that name (ignoring case), or Nothing.</summary>
        Default Public ReadOnly Property Item(name As String) As PSMemberInfo
            Get
                Return m_Members.FirstOrDefault(Function(m) String.Equals(m.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of PSMemberInfo) Implements IEnumerable(Of PSMemberInfo).GetEnumerator
            Return m_Members.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Members.GetEnumerator()
        End Function
    End Class

    ''' <summary>An object a command wrote, with its properties as members.</summary>
    Public Class PSObject
        Public Sub New(obj As Object)
            If obj IsNot Nothing Then
                For Each p In obj.GetType().GetProperties()
                    If p.GetIndexParameters().Length = 0 Then Members.Add(New PSMemberInfo(p.Name, p.GetValue(obj, Nothing)))
                Next
            End If
        End Sub
        Public ReadOnly Property Members As New PSMemberInfoCollection
    End Class

    Public Class Command
        Friend Sub New(script As String)
            CommandText = script
        End Sub
        Public ReadOnly Property CommandText As String
        Public ReadOnly Property Parameters As New Dictionary(Of String, Object)
    End Class

    ''' <summary>The commands a PowerShell holds until they are run or cleared.</summary>
    Public Class PSCommand
        Public ReadOnly Property Commands As New List(Of Command)

        Public Sub Clear()
            Commands.Clear()
        End Sub
    End Class

    Public Class PowerShell

        Private Sub New()
        End Sub

        Public Shared Function Create() As PowerShell
            Return New PowerShell
        End Function

        Public ReadOnly Property Commands As New PSCommand

        Public Function AddScript(script As String) As PowerShell
            Commands.Commands.Add(New Command(script))
            Return Me
        End Function

        ''' <summary>Adds a parameter to the last command added.</summary>
        Public Function AddParameter(parameterName As String, value As Object) As PowerShell
            If Commands.Commands.Count = 0 Then Throw New InvalidOperationException("A command is required to add a parameter.")
            Commands.Commands(Commands.Commands.Count - 1).Parameters(parameterName) = value
            Return Me
        End Function

        Public Function Invoke() As Collection(Of PSObject)
            Return New Collection(Of PSObject)
        End Function

        Public Function BeginInvoke() As IAsyncResult
            Return New CompletedResult
        End Function

        Private Class CompletedResult
            Implements IAsyncResult

            Private ReadOnly m_Done As New ManualResetEvent(True)

            Public ReadOnly Property IsCompleted As Boolean Implements IAsyncResult.IsCompleted
                Get
                    Return True
                End Get
            End Property

            Public ReadOnly Property AsyncWaitHandle As WaitHandle Implements IAsyncResult.AsyncWaitHandle
                Get
                    Return m_Done
                End Get
            End Property

            Public ReadOnly Property AsyncState As Object Implements IAsyncResult.AsyncState
                Get
                    Return Nothing
                End Get
            End Property

            Public ReadOnly Property CompletedSynchronously As Boolean Implements IAsyncResult.CompletedSynchronously
                Get
                    Return True
                End Get
            End Property
        End Class
    End Class

End Namespace
