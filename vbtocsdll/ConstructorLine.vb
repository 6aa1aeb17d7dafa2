''' <summary>
''' Represents a Sub New line and converts it to a C# constructor header followed by an opening
''' brace. It finds the enclosing type by walking up its parents past regions, or, failing that, by
''' searching backward for a class line. Modules get a static constructor. Classes get the type
''' name, an initializer chain built from a constructor call on the next significant line, and
''' class-variable initialisation after the brace. On creation, a constructor inside a class and
''' outside any structure registers itself with that ClassLine.
''' </summary>
Public NotInheritable Class ConstructorLine
    Inherits SubLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' Only constructors that have an enclosing class and no enclosing structure are added to
        ' the class's constructor list.
        Dim cll As ClassLine = ContainingClassLine(Nothing)
        If cll IsNot Nothing Then
            If ContainingStructureLine() Is Nothing Then
                cll.ConstrustorLines.Add(Me)
            End If
        End If
    End Sub

    Public Overrides Function IsConstructorLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Match requires a Sub line whose token right after the first Sub keyword is New.
    ''' </summary>
    Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If SubLine.Match(u) AndAlso
                    u.Tokens.Token(u.IndexOfFirstTokenType(GetType(SubToken), 0) + 1).IsNewToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim arg As String = ""
        If Not IsNothing(Arguments) Then
            arg = Arguments.ToTargetLanguage
        End If

        ' get a class or module line enclosing this constructor
        Dim enclosedBy As LogicalLine
        enclosedBy = Parent

        ' Region lines are skipped, so a #Region block between a type and its constructor does not
        ' hide the type.
        While enclosedBy IsNot Nothing AndAlso enclosedBy.IsRegionLine()
            enclosedBy = enclosedBy.Parent
        End While

        ' With no parent, the nearest earlier class line is used, then the file's first class
        ' line; if neither exists, nothing is emitted.
        If enclosedBy Is Nothing Then ' no parent - search backward for the first class line
            Dim line As LogicalLine = PreviousLogicalLine()
            While line IsNot Nothing AndAlso Not line.IsClassLine()
                line = line.PreviousLogicalLine()
            End While
            If line IsNot Nothing AndAlso line.IsClassLine() Then
                enclosedBy = line
            ElseIf File.ClassLines.ContentsCount() > 0 Then
                enclosedBy = File.ClassLines.Contents(0)
            Else
                ShouldntGetHere()
                Return ""
            End If
        End If

        ' A module constructor is always static and uses the module name, with no modifiers,
        ' initializer chain or variable initialisation.
        If enclosedBy.IsModuleLine() Then
            Return "static " & CType(enclosedBy, ModuleLine).Name.ToTargetLanguage & "(" & arg & ")" & vbCrLf & "{"

        End If

        Dim nextthing As String = ""
        ' The walk climbs parents until it reaches a type line; if there is none, the constructor
        ' produces no text.
        While Not IsNothing(enclosedBy) AndAlso Not enclosedBy.IsTypeLine()
            enclosedBy = enclosedBy.Parent
        End While
        If IsNothing(enclosedBy) Then
            Return ""
        End If

        Dim typeName As String = CType(enclosedBy, TypeLine).Name.ToTargetLanguage()
        Dim initialization As String = ""
        If enclosedBy.IsClassLine() Then
            initialization = CType(enclosedBy, ClassLine).ClassVariableInitializationToTargetLanguage()

            ' Only classes get a chain, and only when the next significant line is a constructor
            ' call.
            If NextSigificantLine.IsRoutineCallLine() Then
                Dim c As RoutineCallLine = NextSigificantLine
                If c.IsConstructorCall Then
                    Dim rcs As String = c.ToTargetLanguage()
                    Dim ucrs As String = c.RoutineName().ToUpper()

                    Dim pos As Integer = InStr(rcs, "(")
                    If pos > 0 Then
                        ' The converted call is cut to its text from the first opening parenthesis
                        ' on, and a semicolon that directly follows the matching close parenthesis
                        ' is dropped.
                        Dim argpos As Integer = FindMatchingRightParen(rcs, pos - 1) + 1
                        If argpos > 0 AndAlso
                                    Len(rcs) > argpos AndAlso
                                    Microsoft.VisualBasic.Mid(rcs, argpos + 1, 1) = ";" Then
                            rcs = Microsoft.VisualBasic.Left(rcs, argpos)
                        End If

                        rcs = Mid(rcs, pos)
                        ' MyBase.New with arguments becomes : base(args), and any other
                        ' constructor call becomes : this(args). An empty MyBase.New() adds
                        ' nothing, because the base parameterless constructor runs anyway.
                        If rcs.ToUpper() = "()" Then
                            If Not ucrs = "MYBASE.NEW" Then
                                nextthing = " : this()"
                            End If
                        Else
                            If ucrs = "MYBASE.NEW" Then
                                nextthing = " : base" & rcs
                            Else
                                nextthing = " : this" & rcs
                            End If
                        End If
                    End If

                End If
            End If
        End If

        ' A constructor with no stated visibility that is not Shared is made public explicitly,
        ' since C# members default to private while VB's Sub New defaults to Public.
        If Not Modifiers.IsVisibilitySpecified AndAlso Not Modifiers.IsShared() Then
            Modifiers.ForcePublic()
        End If

        Dim staticvars As String = StaticVariablesToTargetLanguage()
        ' Static-variable declarations for the routine come first, then the header and brace;
        ' class-variable initialisation is placed after the brace.
        Dim returnvalue As String = staticvars & Modifiers.ToTargetLanguage() & " " & typeName & "(" & arg & ")" & nextthing & vbCrLf & "{"
        If initialization.Length > 0 Then
            returnvalue = returnvalue & vbCrLf & initialization
        End If
        Return returnvalue
    End Function
End Class
