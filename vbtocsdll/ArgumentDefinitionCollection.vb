' Holds the parameter list of a routine, taken either from a span of a LogicalLine or from
' reflected ParameterInfo objects, and answers questions about it during conversion. It works out
' how many call arguments the list accepts and how well a list of argument types fits. It also
' gives the default values that fill omitted trailing arguments and writes the list as a C# lambda
' header. A line span is parsed through the base constructor and the AddDefinition override. Both
' filled constructors then mark which optional values may be written as C# defaults when the
' current project reports IsVS2010OrGreater. CompatibleWithCount feeds ScoreArgTypes, and both
' rest on NbrRequiredArguments and HasParamArrayArgument.
Option Explicit On
Option Strict On
Imports System.Reflection

Public Class ArgumentDefinitionCollection
    Inherits VariableConstantDefinitionCollection


    Public Sub New()
    End Sub

    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2010OrGreater Then SetShouldOutputDefaultValue()
        End If
    End Sub


    Public Sub New(ByVal parameters() As System.Reflection.ParameterInfo)
        ' Runs the empty constructor first, then sizes Contents to one slot per parameter; zero
        ' parameters give an empty array.
        MyClass.New()
        ReDim Contents(parameters.Length - 1)
        For i As Integer = 0 To parameters.Length - 1
            Contents(i) = New ArgumentDefinition(parameters(i))
        Next i
        If CurrentProject IsNot Nothing Then
            If CurrentProject.IsVS2010OrGreater Then SetShouldOutputDefaultValue()
        End If
    End Sub

    ''' <summary>
    ''' Clears the flag set by SetShouldOutputDefaultValue on every definition, so none is written
    ''' as a C# default.
    ''' </summary>
    Public Sub TurnOffAllOptionalParameters()
        For Each arg As ArgumentDefinition In Contents
            arg.ShouldOutputDefaultValue = False
        Next arg
    End Sub

    Public Function Copy() As ArgumentDefinitionCollection
        Dim ans As New ArgumentDefinitionCollection
        For Each arg As ArgumentDefinition In Contents
            ans.Add(arg)
        Next arg
        Return ans
    End Function

    ''' <summary>
    ''' An optional ByVal value is marked for output, but an optional ByRef value unmarks every
    ''' definition before it. Example: (Optional a = 1, Optional ByRef b = 2, Optional c = 3) marks
    ''' a, then b unmarks a; b keeps whatever flag it had, and c is marked.
    ''' </summary>
    Private Sub SetShouldOutputDefaultValue()
        For i As Integer = 0 To ContentsCount() - 1
            Dim arg As ArgumentDefinition = CType(Contents(i), ArgumentDefinition)
            If arg.Value IsNot Nothing AndAlso arg.IsByVal Then
                arg.ShouldOutputDefaultValue = True
            ElseIf arg.Value IsNot Nothing AndAlso arg.isByRef Then
                For j As Integer = 0 To i - 1
                    Dim arg2 As ArgumentDefinition = CType(Contents(j), ArgumentDefinition)
                    arg2.ShouldOutputDefaultValue = False
                Next j
            End If
        Next i
    End Sub

    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal argNbr As Integer)
        Add(New ArgumentDefinition(line, startIndex, endIndex, argNbr))
    End Sub

    ''' <summary>
    ''' Enough arguments are present when every definition from argCount on is optional, or when a
    ''' ParamArray is reached first. For example, (a, Optional b) accepts 1 but not 0. More
    ''' arguments than definitions fit only a ParamArray, or no definitions at all, where they index
    ''' the result (a(1) of an array variable, f(x) of a delegate variable).
    ''' </summary>
    Public Function CompatibleWithCount(ByVal argCount As Integer) As Boolean
        Dim NbrrequiredArg As Integer = NbrRequiredArguments()
        If argCount < NbrrequiredArg Then
            Return False
        ElseIf argCount = NbrrequiredArg Then
            Return True
        Else
            ' Definitions from argCount on must all be optional unless a ParamArray comes first;
            ' e.g. (a, Optional b, c) with 2 arguments fails at c.
            For i1 As Integer = argCount To ContentsCount() - 1
                If CType(Contents(i1), ArgumentDefinition).IsParamArray Then Return True
                If Not CType(Contents(i1), ArgumentDefinition).IsOptional Then Return False
            Next
            ' Reached when the loop finds nothing blocking, including when argCount is past the
            ' end and the loop never runs; e.g. 3 arguments against an empty list pass by the
            ' zero-count case.
            Return argCount <= ContentsCount() OrElse ContentsCount() = 0 OrElse HasParamArrayArgument()
        End If
    End Function

    ''' <summary>
    ''' Returns the length of the leading run of plain definitions; e.g. (a, b, Optional c, d) gives
    ''' 2, because counting stops at c.
    ''' </summary>
    Private Function NbrRequiredArguments() As Integer
        Dim ans As Integer = 0
        For i As Integer = 0 To ContentsCount() - 1
            Dim arg As ArgumentDefinition = CType(Contents(i), ArgumentDefinition)
            If arg.IsParamArray OrElse arg.IsOptional Then Return ans
            ans += 1
        Next i
        Return ans
    End Function

    ''' <summary>
    ''' Builds the C# text for the defaults of the arguments from argumentNumber on, stopping at the
    ''' first non-optional definition. Each value is prefixed with a comma and space, and the
    ''' leading separator is cut off at the end; an optional with no Value is written as null.
    ''' Example: from 1 over (a, Optional b = 1, Optional c) gives "1, null"; an index past the end
    ''' gives "".
    ''' </summary>
    Public Function DefaultValuesFromArgumentNumber(ByVal argumentNumber As Integer) As String
        Dim ans As String = ""
        For i As Integer = argumentNumber To ContentsCount() - 1
            Dim arg As ArgumentDefinition = CType(Contents(i), ArgumentDefinition)
            If Not arg.IsOptional Then Return ans

            If arg.Value Is Nothing Then
                ans = ans & ", null"
            Else
                ans = ans & ", " & arg.Value.ToTargetLanguage
            End If
        Next i
        If ans = "" Then
            Return ans
        Else
            If ans.Length > 2 Then ans = Right(ans, ans.Length - 2)
            Return ans
        End If
    End Function

    Public Function IsClsCompliant() As Boolean
        For Each arg As ArgumentDefinition In Contents
            ' Any type whose C# name is an unsigned integer type is treated as not
            ' CLS-compliant.
            If arg.Type IsNot Nothing AndAlso IsUnsignedTypeName(arg.Type.ToTargetLanguage) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Upper-cases the name, drops a System. prefix and keeps only the leading run of letters and
    ''' digits, so array, nullable or generic suffixes are ignored; e.g. "System.UInt64[]" reduces
    ''' to UINT64 and matches, while "UIntHelper" reduces to UINTHELPER and does not.
    ''' </summary>
    Private Shared Function IsUnsignedTypeName(ByVal name As String) As Boolean
        Dim s As String = name.ToUpper
        If s.StartsWith("SYSTEM.") Then s = s.Substring(7)
        Dim n As Integer = 0
        While n < s.Length AndAlso Char.IsLetterOrDigit(s(n))
            n += 1
        End While
        s = s.Substring(0, n)
        Return s = "UINT" OrElse s = "ULONG" OrElse s = "USHORT" OrElse s = "UINT16" OrElse s = "UINT32" OrElse s = "UINT64" OrElse s = "UINTPTR"
    End Function

    ''' <summary>
    ''' Only the last definition is checked, since a ParamArray can only end a list.
    ''' </summary>
    Public Function HasParamArrayArgument() As Boolean
        If ContentsCount() = 0 Then Return False
        Return CType(Me.Last, ArgumentDefinition).IsParamArray
    End Function

    Public Function HasByRefParameter() As Boolean
        For Each arg As ArgumentDefinition In Contents
            If arg.IsByRef Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes the parameter header of a C# lambda. Types dynamic, var, object or empty are left
    ''' out; any other type is kept and forces parentheses, as do two or more parameters. Examples:
    ''' a lone x typed object gives x, a lone x whose type converts to int gives (int x), and no
    ''' parameters give ().
    ''' </summary>
    Public Function ToTargetLanguageForMultiLineLambda() As String
        Dim ans As String = ""
        Dim ShouldIncludeParens As Boolean = False
        For Each arg As ArgumentDefinition In Contents
            Dim type As String = ""
            Dim t As String = arg.TypeToTargetLanguage
            If t <> "dynamic" AndAlso t <> "var" AndAlso t <> "object" AndAlso t <> "" Then
                ShouldIncludeParens = True
                type = t & " "
            End If

            If ans <> "" Then ans = ans & ", "
            ans = ans & type & arg.Name.ToTargetLanguage
        Next
        If ContentsCount() > 1 OrElse ShouldIncludeParens Then
            ans = "(" & ans & ")"
        End If
        If ans = "" Then ans = "()"
        Return ans
    End Function


    ''' <summary>
    ''' Matches on the same LogicalLine object and a token index inside the definition's inclusive
    ''' StartIndex to EndIndex span; returns Nothing when no definition covers the token.
    ''' </summary>
    Public Function ArgumentDefinitionContainingToken(ByVal t As Token) As ArgumentDefinition
        For Each arg As ArgumentDefinition In Contents
            If arg.Line Is t.LogicalLine AndAlso arg.StartIndex <= t.LogicalLineIndex AndAlso t.LogicalLineIndex <= arg.EndIndex Then
                Return arg
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Scores 0 when the count does not fit; otherwise one point for each position whose definition
    ''' accepts the type at the same index. Definitions beyond argType, such as omitted optionals,
    ''' add nothing; e.g. (Integer, Optional String) against one type that the Integer definition
    ''' accepts scores 1.
    ''' </summary>
    Public Function ScoreArgTypes(ByVal argType() As String) As Integer
        Dim ans As Integer = 0
        If Not CompatibleWithCount(argType.Length) Then Return ans
        Dim i As Integer = 0
        For Each arg As ArgumentDefinition In Contents
            If i < argType.Length AndAlso arg.CompatibleWithArgType(argType(i)) Then
                ans += 1
            End If
            i += 1
        Next
        Return ans
    End Function
End Class
