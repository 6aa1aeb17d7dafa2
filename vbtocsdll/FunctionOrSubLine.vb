' Shared base for Function and Sub lines. It supplies the multi-line lambda head and the test for
' routines that must be emitted without a body.
Option Compare Binary
Option Explicit On
Option Strict On
Public MustInherit Class FunctionOrSubLine
    Inherits RoutineLineAbstract


    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function IsFunctionOrSubLine() As Boolean
        Return True
    End Function

    Public IsMultiLineLambda As Boolean

    ''' <summary>
    ''' Produces "args=&gt;" and an opening brace; with no arguments the text starts directly with
    ''' "=&gt;".
    ''' </summary>
    Protected Function ToTargetLanguageForMultiLineLambda() As String
        Dim returnType As String
        Dim args As String = ""

        If Not Arguments Is Nothing Then
            args = Arguments.ToTargetLanguageForMultiLineLambda()
        End If
        returnType = args & "=>" & vbCrLf & "{"

        Return returnType
    End Function

    ''' <summary>
    ''' True for MustOverride routines, for interface members not nested in a class, and for
    ''' external routines. Nothing modifiers or an exception give False.
    ''' </summary>
    Protected Function IsInterfaceRoutineDeclaration() As Boolean
        Try

            If Modifiers Is Nothing Then
                Return False
            End If

            If Modifiers.IsMustOverride OrElse
                    (Not ContainingInterfaceLine() Is Nothing AndAlso
                     ContainingClassLine(ContainingInterfaceLine()) Is Nothing) OrElse
                    IsExternalRoutine() Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
End Class
