' Works around C# error CS1618, where a delegate is created from a method that has a conditional
' attribute. FixLine finds the AddressOf token on the current line and reads the target delegate's
' argument types and names. It builds a static void wrapper that calls the original method,
' splices the wrapper's target lines in after the end of the enclosing routine, and returns the
' current line with the method name replaced by the wrapper name. MethodName reads the method from
' the error text.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS1618
    Inherits CSharpCompilerError
    'CS1618: The problem is when there is a conditional attribute.  The answer is to use a wrapper which avoids the attribute.
    '        The attribute is preserved

    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function FixLine() As String
        Dim AddressOfIndex As Integer
        Dim TargetDelegateType As IIdentifierDefinition
        Dim AddressOfLogicalLine As AddressOfToken
        Dim ParameterTypes As String = ""
        Dim ParameterNames As String = ""
        Dim Log As LogicalLine
        Dim LineBefore As String
        Dim LineAfter As String
        Dim ProcName As String
        Dim WrapperName As String

        Dim TargetLine1 As TargetLine
        Dim TargetLine2 As TargetLine
        Dim TargetLine3 As TargetLine
        Dim TargetLine4 As TargetLine
        Dim TargetLine5 As TargetLine
        Dim TargetLine6 As TargetLine

        Dim NoteText As String
        Dim ConvertedWrapper As String
        Dim CurrentLine As LogicalLine = Me.LogicalLine

        ' Without a logical line, or without an AddressOf token (index -1), there is nothing to
        ' wrap.
        If CurrentLine Is Nothing Then Return MyBase.FixLine
        AddressOfIndex = CurrentLine.Tokens.IndexOfFirstTokenType(GetType(AddressOfToken), -1)
        If AddressOfIndex = -1 Then Return MyBase.FixLine

        AddressOfLogicalLine = CType(CurrentLine.Token(AddressOfIndex), AddressOfToken)
        TargetDelegateType = AddressOfLogicalLine.ArgumentType
        ' The argument type must resolve through its definition to a delegate declaration. Any
        ' failure in that cast chain is logged and Nothing is returned instead of the base result.
        Try
            Dim DelegateLine As DelegateLine

            DelegateLine = CType(CType(CType(TargetDelegateType, TypeNameToken).Definition, DelegateNameToken).LogicalLine(), DelegateLine)
            ' ParameterTypes is the converted argument list used for the wrapper signature.
            ' ParameterNames joins the argument names with ", ", for example "a, b", for the
            ' forwarded call.
            ParameterTypes = DelegateLine.Arguments.ToTargetLanguage("")

            Dim i As VariableConstantDefinition
            For Each i In DelegateLine.Arguments.Contents
                Dim ai As ArgumentDefinition = CType(i, ArgumentDefinition)
                If ParameterNames <> "" Then ParameterNames &= ", "
                ParameterNames &= ai.Name.ToTargetLanguage("")
            Next
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try


        LineAfter = LineAfterColumn()
        LineBefore = LineBeforeColumn()
        ' Before VS2010, any text ahead of the method name taken from the error text is moved from
        ' LineAfter into LineBefore, so that LineAfter starts at that name.
        If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.VisualStudioVersion < VisualStudioVersionEnum.VS2010 Then
            Dim Pos As Integer = InStr(LineAfter, MethodName)
            If Pos > 0 Then
                LineBefore = LineBefore & Left(LineAfter, Pos - 1)
                LineAfter = Mid(LineAfter, Pos)
            End If
        End If
        ' The wrapper is named after the last dotted part of the identifier, so "Obj.Log" gives
        ' "LogWrapper".
        ProcName = ModCSharpParsing.IdentifierStartingAt(LineAfter)
        Dim NameParts() As String = Split(ProcName, ".")
        WrapperName = NameParts(UBound(NameParts)) & "Wrapper"

        ' This walks forward to the end of the enclosing routine so the wrapper lands after it. If
        ' no end line is found, the fix is abandoned.
        Log = CurrentLine.NextLogicalLine
        Do Until Log Is Nothing OrElse Log.IsEndRoutineLineAbstract
            Log = Log.NextLogicalLine
        Loop
        If Log Is Nothing Then Return MyBase.FixLine

        NoteText = "// LorneRex Note: Method wrapped to avoid CS1618 error, since original method has a conditional attribute."
        ConvertedWrapper = "static void " & WrapperName & "(" & ParameterTypes & ")"
        TargetLine1 = New TargetLine("", CurrentLine)
        TargetLine2 = New TargetLine(NoteText, CurrentLine)
        TargetLine3 = New TargetLine(ConvertedWrapper, CurrentLine)
        TargetLine4 = New TargetLine("{", CurrentLine) 'We need to add this line for the target language
        ConvertedWrapper = ProcName & "(" & ParameterNames & ");"
        TargetLine5 = New TargetLine(ConvertedWrapper, CurrentLine)
        TargetLine6 = New TargetLine("}", CurrentLine) 'We need to add this line for the target language

        ' The six new lines (blank, note, signature, "{", call, "}") are chained in both
        ' directions, and the chain is inserted after the end line's last target line. This relies
        ' on a target line following that line.
        TargetLine1.NextTargetLine = TargetLine2
        TargetLine2.NextTargetLine = TargetLine3
        TargetLine3.NextTargetLine = TargetLine4
        TargetLine4.NextTargetLine = TargetLine5
        TargetLine5.NextTargetLine = TargetLine6
        TargetLine2.PreviousTargetLine = TargetLine1
        TargetLine3.PreviousTargetLine = TargetLine2
        TargetLine4.PreviousTargetLine = TargetLine3
        TargetLine5.PreviousTargetLine = TargetLine4
        TargetLine6.PreviousTargetLine = TargetLine5
        Dim LastTargetLine As TargetLine = CType(Log.TargetLines.Last, TargetLine)
        TargetLine6.NextTargetLine = LastTargetLine.NextTargetLine
        TargetLine6.NextTargetLine.PreviousTargetLine = TargetLine6
        LastTargetLine.NextTargetLine = TargetLine1
        TargetLine1.PreviousTargetLine = LastTargetLine
        If Not Me.VBFile Is Nothing Then Me.VBFile.TargetLines.PackLines()
        ' Only the identifier is swapped. For example, LineBefore "x = new D(" with LineAfter
        ' "Obj.Log);" gives "x = new D(LogWrapper);".
        Dim retval As String = LineBefore & WrapperName & Mid(LineAfter, ProcName.Length + 1)
        Fixed = True
        Return retval

    End Function

    ''' <summary>
    ''' Takes the first quoted segment up to "(", so "'Obj.Log(string)'" gives "Obj.Log".
    ''' </summary>
    Private Function MethodName() As String
        Return Split(Split(ErrorText, "'")(1), "(")(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1618"
    End Function
End Class
