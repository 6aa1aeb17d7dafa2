' Each class repairs one C# compiler error code by rewriting the text of the reported line. A
' class's FixLine reads the line (whole, or split at the error column), returns the edited text
' and sets Fixed. If no pattern applies, it falls back to MyBase.FixLine. ErrorNumber returns the
' code the class handles. The CS0266 class also reads the source and target types from the error
' message, and it uses the parsed logical line and identifier definitions to decide where a cast
' or ".Value" belongs.
Option Strict Off

Imports vbtocs.ModConversionNoteType

Public Class CompilerErrorCS0260
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Inserts "partial " before the first "class" in the line and keeps everything before it. A
    ''' line with no "class", or one that already contains " partial ", goes to the base fix.
    ''' </summary>
    Public Overrides Function FixLine() As String
        'CS0260: Missing partial modifier on declaration of type 'c2'; another partial declaration of this type exists
        Dim LineT As String = LineText()

        Dim ind As Integer = InStr(LineT, "class")
        If ind = 0 Then
            Return MyBase.FixLine()
        End If
        Dim prefix As String = IIf(ind = 1, "", Left(LineT, ind - 1))

        If LineText.Contains(" partial ") Then
            Return MyBase.FixLine()
        End If
        ' For "public class c2 {", InStr gives 8, so prefix is "public " and the result is "public
        ' partial class c2 {".
        prefix &= "partial " & Mid(LineT, ind)

        Fixed = True
        FixLine = prefix
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0260"
    End Function
End Class
Public Class CompilerErrorCS0262
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                   ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        'CS0262: Partial declaration of 'class1' must not specify different accessibility. (Primary declaration had 'public'; an accessibilty specifier is unnecessary on secondary declarations.)
        Dim LineT As String = StripWhitespace(LineText())

        Dim words As String() = Split(LineT, " ")
        Dim FirstDTWord As String = words(0)
        Dim Prefix As String = ""


        ' Prefix stays empty, so the first word, the accessibility, is dropped from the result.
        Select Case FirstDTWord
            Case "internal" : Prefix = ""
        End Select

        ' For "internal partial class class1", the first word is 8 characters long, so Mid from 9
        ' plus Trim gives "partial class class1".
        Dim Ret As String = (Prefix & " " & Mid(LineT, FirstDTWord.Length + 1)).Trim

        Fixed = True
        Return Ret
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0262"
    End Function
End Class
Public Class CompilerErrorCS0266
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                             ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ''' <summary>
    ''' Tries several strategies in order, and each returns as soon as it applies: append ".Value"
    ''' for a nullable source, move an existing int cast inside an indexer, cast an index variable,
    ''' and finally wrap the expression after the column in a "(ToType)" cast. FixLbcLac must run
    ''' first because it moves text between the two halves.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim LAC As String = LineAfterColumn()
        Dim LBC As String = LineBeforeColumn()
        FixLbcLac(LBC, LAC)

        Dim OperatorMinimumPrecedence As ModCSharpParsing.CSharpOperatorPrecedenceEnum = CSharpOperatorPrecedenceEndingAt(LBC)
        Dim ExpressionEndIndex As Integer
        ' A positive precedence from an operator ending LBC limits ExpressionLength to the operand
        ' that operator binds, so the cast or ".Value" covers only that operand.
        If OperatorMinimumPrecedence > 0 Then
            ExpressionEndIndex = ExpressionLength(LAC, OperatorMinimumPrecedence)
        Else
            ExpressionEndIndex = ExpressionLength(LAC)
        End If

        ' Handles a FromType such as "int?" when ToType is "int", that is, reading a nullable
        ' value into a plain type.
        If FromType() = ToType() & "?" Then
            ' With nothing before the column, the split point is moved to the first place in LAC
            ' that names a variable whose declared type converts to "Nullable".
            If LBC = "" AndAlso LogicalLine() IsNot Nothing Then
                For Each token As IdentifierReferenceToken In LogicalLine.IdentifierReferenceTokens.Contents
                    If token.Definition IsNot Nothing AndAlso token.Definition.Type IsNot Nothing AndAlso token.Definition.Type.ToTargetLanguage = "Nullable" Then
                        Dim varName As String = token.ToTargetLanguage
                        Dim ind = SearchTargetLineFor(LAC, varName, 1)
                        If ind > 1 Then
                            LBC = Left(LAC, ind - 1)
                            LAC = Mid(LAC, ind)
                            ExpressionEndIndex = ExpressionLength(LAC)
                            Exit For
                        End If
                    End If
                Next
            End If
            'This error could be converting nullable from one type of to another
            Dim ExpressionStr As String = Left(LAC, ExpressionEndIndex)
            If IsComplexExpression(ExpressionStr) Then
                ExpressionStr = "(" & ExpressionStr & ").Value"
            Else
                ExpressionStr &= ".Value"
            End If
            FixLine = LBC & ExpressionStr
            ' This branch returns only when text follows the expression. Otherwise execution falls
            ' through, and the cast built further down replaces the FixLine assigned here.
            If LAC.Length > ExpressionEndIndex Then
                FixLine &= Mid(LAC, ExpressionEndIndex + 1)
                FixMethod = ModFixMethod.FixMethod.CS0266_Value
                Fixed = True
                Return FixLine
            End If
        End If

        ' Handles a line that already has a "(ToType) " cast just before the column, where adding
        ' another cast would not help.
        If LBC Like "*(" & ToType() & ") " Then
            If ToType() = "int" Then
                Dim Expression As String = Left(LAC, ExpressionEndIndex)
                Dim ind = SearchTargetLineFor(LAC, "[")
                If ind > 0 Then
                    ' Drops the 6-character "(int) " from LBC and re-inserts it just after the
                    ' first "[", so "(int) a[i]" becomes "a[(int) i]".
                    FixLine = Left(LBC, LBC.Length - 6).Trim & Left(LAC, ind) & "(int) " & Mid(LAC, ind + 1)
                    Fixed = True
                    Return FixLine
                End If
            End If

            Fixed = False
            Return MyBase.FixLine()
        End If

        ' When the target is int and an indexer is present, the cast goes onto the index if that
        ' index is a variable or argument of FromType. If the first "[" has no match, the next "["
        ' is tried.
        If ToType() = "int" And InStr(LAC, "[") > 0 Then
            Dim ind = SearchTargetLineFor(LAC, "[", 1)
            If ind > 0 Then
                Dim ind2 = FindMatchingRightBracket(LAC, ind)
                If ind2 = -1 Then
                    ind = SearchTargetLineFor(LAC, "[", ind + 1)
                    If ind > 0 Then
                        ind2 = FindMatchingRightBracket(LAC, ind)
                    End If
                End If
                If ind2 > -1 Then
                    Dim varName = Mid(LAC, ind + 1, ind2 - ind)
                    Dim idDef As IIdentifierDefinition = IdentifierReferenceTokenDefinitionFor(varName)

                    If idDef IsNot Nothing Then
                        If idDef.IsVariableNameToken OrElse idDef.IsArgumentNameToken Then
                            Dim var As VariableConstantNameToken = idDef
                            If var.TypeToTargetType = FromType() Then
                                ' For instance "a[n]", where n has type FromType, becomes "a[(int)
                                ' n]".
                                FixLine = LBC & Left(LAC, ind) & "(int) " & Mid(LAC, ind + 1)
                                Fixed = True
                                Return FixLine
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' In a for header, everything up to and including " += " moves into LBC, so the cast
        ' applies only to the increment value.
        If LogicalLine() IsNot Nothing AndAlso
            LogicalLine.IsForLine AndAlso
            InStr(LAC, " += ") > 0 Then
            Dim ind As Integer = SearchTargetLineFor(LAC, " += ")
            If ind > 0 Then
                LBC &= Left(LAC, ind + 3)
                LAC = Mid(LAC, ind + 4)
                ExpressionEndIndex = ExpressionLength(LAC)
            End If
        End If
        ' Default cast. With LBC "x =" and LAC "a + b;" the result is "x = (int) (a + b);". A lone
        ' identifier is not parenthesised, so LAC "y;" gives "x = (int) y;".
        FixLine = LBC.Trim & " (" & ToType() & ") "
        If IdentifierLength(LAC) = ExpressionEndIndex Then
            FixLine = FixLine & LAC
        Else
            FixLine = FixLine & "(" & Left(LAC, ExpressionEndIndex) & ")"
            If ExpressionEndIndex < LAC.Length Then
                FixLine = FixLine & Mid(LAC, ExpressionEndIndex + 1)
            End If
        End If
        FixMethod = ModFixMethod.FixMethod.CS0266_Cast
        Fixed = True

    End Function
    ''' <summary>
    ''' Adjusts the split between text before and after the error column so that FixLine casts the
    ''' right expression. Both strings are changed in place.
    ''' </summary>
    Private Sub FixLbcLac(ByRef lbc As String, ByRef lac As String)
        If lbc.Length > 0 AndAlso Right(lbc, 1) = "(" Then
            'Correct for scenarios like "(new ...." Or "( _ "
            Dim Combined As String = "(" & lac
            ' If "(" plus LAC is wholly enclosed in parentheses, the split is kept as it is. Exit
            ' Sub also skips the object[] and index adjustments below.
            If RemoveOutsideParenthesis(Combined).Length < Combined.Length Then
                'This means the expression is fully enclosed in parentheses.
                Exit Sub
            Else
                lac = "(" & lac
                lbc = Left(lbc, lbc.Length - 1)
            End If
        End If

        ' Removes an "(object[])" cast that is split across the column: 7 characters come off LBC
        ' and "[])" comes off the start of LAC.
        If lbc Like "*(object" Then
            If lac.Length > 3 AndAlso Left(lac, 3) = "[])" Then
                lbc = Left(lbc, lbc.Length - 7)
                lac = Mid(lac, 4).Trim
            End If
        End If

        ' With Roslyn on VS2015 or later, if LAC starts with "identifier[" and the index's type
        ' matches FromType (last dotted name, case ignored), "identifier[" moves into LBC so that
        ' the cast lands on the index.
        If Project IsNot Nothing AndAlso Project.IsVS2015OrGreater AndAlso ApplicationSettings.UseRoslyn _
           AndAlso ToType() = "int" Then
            Dim identifier As String = ModCSharpParsing.IdentifierStartingAt(lac)
            If lac.Length > identifier.Length AndAlso Mid(lac, identifier.Length + 1, 1) = "[" Then
                Dim Index2 = FindMatchingRightBracket(lac, identifier.Length + 1)
                Dim varName = Mid(lac, identifier.Length + 2, Index2 - identifier.Length - 1)

                Dim idDef As IIdentifierDefinition = IdentifierReferenceTokenDefinitionFor(varName)
                If idDef IsNot Nothing Then
                    If idDef.Type IsNot Nothing AndAlso idDef.Type.IsTypeNameToken Then
                        Dim typ As TypeNameToken = idDef.Type
                        Dim words As String() = Split(typ.To_CS_ForCastType(), ".")
                        Dim CSType As String = words(UBound(words))
                        words = Split(FromType, ".")
                        If words(UBound(words)).ToUpper = CSType.ToUpper Then
                            lbc &= Left(lac, identifier.Length + 1)
                            lac = Mid(lac, identifier.Length + 2)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Source type taken from the error message. FixLine compares it with ToType() &amp; "?" to
    ''' detect a nullable source.
    ''' </summary>
    Private Function FromType() As String
        Return ErrorTextWord(4)
    End Function
    ''' <summary>
    ''' Target type taken from the error message, then normalised for use in the rewritten line. It
    ''' is recomputed on every call.
    ''' </summary>
    Public Function ToType() As String
        'Cannot convert type 'byte' to 'sbyte[]'
        'Cannot implicitly convert type 'byte' to 'sbyte[]'
        ToType = ErrorTextWord(6)
        If Project IsNot Nothing AndAlso Project.IsVS2015OrGreater AndAlso ApplicationSettings.UseRoslyn Then
            'If there is a generic definition like out Dictionary(int, string), may be multiple words
            Dim ind As Integer = 6
            ' Roslyn messages can split a generic type at commas, so following words are appended
            ' while the text ends with ",". For example "Dictionary<int," followed by "string>"
            ' joins to "Dictionary<int,string>".
            Do While ToType Like "*,"
                ind = ind + 1
                ToType &= ErrorTextWord(ind)
            Loop
        End If
        ' Removes the full stop that ends the message. A lone "." is kept.
        If ToType.Length > 0 AndAlso Right(ToType, 1) = "." AndAlso ToType.Length > 1 Then
            ToType = Left(ToType, ToType.Length - 1)
        End If
        ' The message writes array ranks with "*", which the fixed line must not contain, so
        ' "[*,*]" becomes "[,]".
        ToType = Replace(ToType, "[*]", "[]")
        ToType = Replace(ToType, "[*,*]", "[,]")
        ToType = Replace(ToType, "[*,*,*]", "[,,]")
        ToType = Replace(ToType, "[*,*,*,*]", "[,,,]")
        Dim LL As LogicalLine = LogicalLine()
        ' If the qualified type ends in "." plus the type of the first declared variable (or,
        ' below, the containing routine's return type), that shorter name is returned instead.
        If LL IsNot Nothing AndAlso LL.IsVariableConstantDeclarationLine Then
            Dim ty = DirectCast(LL, VariableConstantDeclarationLine).Definitions(0).Type.ToTargetLanguage()
            If ToType Like "*." & ty Then
                Return ty
            End If
        End If
        'If the ToType = the type of the routine containing this return line, use the to-type for the fix
        If LL IsNot Nothing AndAlso LL.IsReturnLine Then
            Dim RL As RoutineLineAbstract = CType(LL, ReturnLine).ContainingRoutineLine
            If RL IsNot Nothing Then
                Dim typ As IIdentifierDefinition = RL.Type
                If typ IsNot Nothing Then
                    Dim s As String = typ.ToTargetLanguage()
                    If ToType Like "*." & s Then
                        Return s
                    End If
                End If
            End If
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0266"
    End Function

End Class
Public Class CompilerErrorCS0283
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                           ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        'CS0283: The type Xxxx cannnot be declared const
        Dim LAC As String = LineAfterColumn()
        Dim lbc As String = LineBeforeColumn()
        Dim LL As LogicalLine = Me.LogicalLine
        ' Without a parsed logical line there is no way to tell whether the constant is local, so
        ' the base fix is used.
        If Not IsNothing(LL) Then
            Dim NewText As String
            ' Outside any routine the constant becomes a readonly static field. Inside a routine
            ' the const keyword is removed, leaving a local variable. Both branches record the
            ' same conversion note.
            ' Only the first "const", the keyword, is replaced, so a name holding "const" stays.
            If IsNothing(LL.ContainingRoutineLine) Then
                NewText = TargetLineReplace(LineText, "const", "readonly static", 1)
            Else
                NewText = TargetLineReplace(LineText, "const", "", 1)
            End If
            Fixed = True
            InsertConversionNote(ConversionNoteType.Const_keyword_removed)
            Return NewText
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0283"
    End Function
End Class

Public NotInheritable Class CompilerErrorCS0308
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
                           ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ''' <summary>
    ''' Fixes a generic type written under System.Collections instead of System.Collections.Generic.
    ''' Both halves are trimmed, so "System.Collections." followed by "IComparer&lt;string&gt;"
    ''' becomes "System.Collections.Generic.IComparer&lt;string&gt;".
    ''' </summary>
    Public Overrides Function FixLine() As String

        'System.Collections.Generic.IComparer<string>' has the wrong number of type arguments
        Dim LAC As String = LineAfterColumn().Trim
        Dim lbc As String = LineBeforeColumn.Trim
        If lbc Like "*System.Collections." Then
            lbc &= "Generic."
            Fixed = True
            Return lbc & LAC
        End If

        Return MyBase.FixLine
    End Function


    Private Function DefaultExpression() As String
        Return ErrorTextWord(17)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0308"
    End Function

End Class
