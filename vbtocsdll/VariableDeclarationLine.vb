' Handles a variable declaration line introduced by a DimToken and writes it out in the target
' language. The base class builds the line through DefiningToken and the two Create overrides,
' which supply the modifier and variable-definition collections. ToTargetLanguage then writes one
' declaration per definition, each prefixed with the shared modifier text.
' StaticLocalVariablesCommentsOrInitialization emits, for static locals moved to class level,
' either a guarded first-run initializer or a commented-out copy of the declaration. LinesInScope
' gathers the following lines that stay within the declaration's scope.
Imports System.Text

Public Class VariableDeclarationLine : Inherits VariableConstantDeclarationLine
Public Sub New()
End Sub
Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
End Sub
Protected Overrides ReadOnly Property DefiningToken As System.Type
Get
    Return GetType(DimToken)
End Get
End Property

Protected Overrides Overloads Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
    Dim ret As New ModifierTokenCollection(tokens, startIndex, endIndex)
    Return ret
End Function

Protected Overrides Overloads Function CreateDefinitionCollection(ByVal line As LogicalLine, startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection
    Return New VariableDefinitionCollection(line, startIndex, endIndex)
End Function


Public Overrides Sub InsertVBCodeProblems()
    MyBase.InsertVBCodeProblems()
    ' Untyped or inferred variables are flagged when there is no current project, when the project
    ' version check fails, or when Option Infer is off for the file.
    If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2008OrGreater OrElse Not File.OptionInfer() Then
        If Not Definitions Is Nothing Then
            For Each Definition As VariableDefinition In Definitions.Contents
                ' This uses Or rather than OrElse, so both checks run for every definition.
                If Definition.IsUntyped() Or Definition.IsInferredType Then
                    InsertLineProblem(Me, ProblemTypes.Untyped_Variable, SubstituteLongDescription(ProblemTypes.Untyped_Variable, Definition.Name.Value))
                End If
            Next
        End If
    End If
End Sub

Public NotOverridable Overrides Function IsVariableDeclarationLine() As Boolean
    Return True
End Function
Public ReadOnly Shared Property Match(u As UndefinedLine) As Boolean
    Get
        ' A match needs only a modifier as the first logical token; the rest of the line is not
        ' examined here.
        If u.FirstLogicalToken().IsModifierToken Then Return True
        Return False
    End Get
End Property
Public Overrides Overloads ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
Get
	Return True
End Get
End Property 
Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As  [String] = "") As  [String]
Dim s As New System.Text.StringBuilder()
Dim i As  Integer = 0
' A declaration directly inside a module, outside any routine, class or structure, is forced
' shared before the modifier text is built, so ms already reflects it.
If ContainingRoutineLine() Is Nothing AndAlso Not IsNothing(ContainingModuleLine) AndAlso IsNothing(ContainingClassLine(Nothing)) AndAlso IsNothing(ContainingStructureLine()) Then
            Modifiers.ForceShared()
        End If
Dim ms As  [String] = Me.Modifiers.ToTargetLanguage()
' The trailing space is added only when modifier text exists, so declarations without modifiers do
' not start with a space.
If ms <> "" Then ms = ms & " "
If Not ( Me.Definitions Is Nothing) Then
         For Each def As VariableConstantDefinition In Definitions.Contents
             Dim vd As VariableDefinition = CType(def, VariableDefinition)
            i += 1
			' Each name in one declaration becomes its own line repeating the modifiers. Two names
			' give ms plus the first declaration, a CRLF, then ms plus the second.
			If i > 1 Then s.Append(ControlChars.CrLf)
			s.Append(ms)
			s.Append(vd.ToTargetLanguage)
		Next
	End If

    Return s.ToString
End Function

''' <summary>
''' Builds the text that replaces a static local's declaration inside the routine. Unlike
''' ToTargetLanguage, it assumes Definitions is not Nothing.
''' </summary>
Public Function StaticLocalVariablesCommentsOrInitialization() As String
Dim s As New System.Text.StringBuilder()
		Dim i As Integer
        i = 0
        For Each def As VariableConstantDefinition In Definitions.Contents
            Dim vd As VariableDefinition = CType(def, VariableDefinition)
            i += 1
            If i > 1 Then s.Append(ControlChars.CrLf)
            ' The flag is set before the definition produces any output. The commented path clears
            ' it again afterwards, but the initialization path leaves it set.
            vd.OutputAsStaticVarCommentsOrInitialization = True
            If vd.InitialValueSetFromLocalVars Then
                s.Append(ControlChars.CrLf)
                s.Append("// LorneRex Note: Former VB static variable initialized here because of dependency on local variables.")
                s.Append(ControlChars.CrLf)
                ' An initializer that depends on locals is guarded by a companion name_Initialized
                ' flag, so the assignment runs only while that flag is false and then sets it.
                s.Append("if (" & vd.Name.ToTargetLanguage() & "_Initialized == false)")
                s.Append(ControlChars.CrLf)
                s.Append("{")
                s.Append(ControlChars.CrLf)
                s.Append(vd.Name.ToTargetLanguage() & " = " & vd.InitialValueToTargetLanguage & ";")
                s.Append(ControlChars.CrLf)
                s.Append(vd.Name.ToTargetLanguage() & "_Initialized = true;")
                s.Append(ControlChars.CrLf)
                s.Append("}")
            Else
                ' Semicolons are removed and the text is split on spaces. If the second word
                ' equals the renamed target name, it becomes OriginalName, so "int R_x = 0" turns
                ' into "int x = 0;" when OriginalName is x.
                Dim sVarDecl As String = Replace(vd.ToTargetLanguage(), ";", "")
                Dim saParts() As String = Split(sVarDecl, " ")

                If saParts.Length > 1 AndAlso saParts(1) = vd.Name.ToTargetLanguage() Then
                    saParts(1) = vd.OriginalName
                End If

                sVarDecl = Join(saParts, " ") & ";"

                ' A declaration spanning several lines is commented line by line, and only the
                ' first line carries the note about the move and rename.
                Dim saLines() As String = Split(sVarDecl, ControlChars.CrLf)
                For iLine As Integer = 0 To saLines.Length - 1
                    sVarDecl = saLines(iLine)
                    If iLine = 0 Then
                        ' Comment the declaration because it is moved to the class level. Local static
                        ' variables are not supported in C#
                        s.Append(" // static " & sVarDecl & " //LorneRex Note: Static variable moved to class level and renamed " & vd.Name.ToTargetLanguage() & ". Local static variables are not supported in C#.")
                    Else
                        s.Append(" // " & sVarDecl)
                    End If
                Next

                vd.OutputAsStaticVarCommentsOrInitialization = False

            End If
        Next

        Return s.ToString

End Function

Public Function LinesInScope() As LogicalLineCollection
    ' Return all lines that are part of the scope of the interest of this declaration
    Dim lines As New LogicalLineCollection
    Dim startParent As LogicalLine = Me.Parent
    Dim l As LogicalLine = Me.NextLogicalLine
    While Not l Is Nothing
        ' Scanning stops at the end of the routine, on leaving the lines contained by the starting
        ' parent, at a Case directly under a Select parent, or at a Catch directly under the
        ' parent. None of these stopping lines is included.
        If l.IsEndRoutineLine OrElse Not l.IsInContainingLines(startParent) OrElse (startParent.IsSelectLine() AndAlso l.Parent Is startParent AndAlso l.IsCaseLine) OrElse (l.Parent Is startParent AndAlso l.IsCatchLine) Then Exit While
        lines.Add(l)
        l = l.NextLogicalLine
    End While

    Return lines

End Function

End Class 
