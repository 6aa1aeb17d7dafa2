''' <summary>
''' Represents the Get accessor line of a VB property and renders its header in the target language.
''' Match accepts any line containing a Get token, and Parse keeps the tokens before it as the
''' accessor's modifiers. ToTargetLanguage emits either a bare get accessor or, when the containing
''' property is not kept as a property, a standalone getter method with the property's arguments as
''' parameters. Either form can open with a returnValue local set to the type's default when
''' GenerateReturnVariable and GenerationNecessary are both true.
''' </summary>
Public NotInheritable Class PropertyGetLine
	Inherits PropertyGetOrSetLine

	Public Sub New()
		'*Empty*
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsPropertyGetLine() As Boolean
		Return True
	End Function

	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			' A Get token anywhere on a non-empty line counts as a match, not only a leading one.
			If u.LogicalTokenCount() < 1 Then Return False
			If u.Tokens.AnyTokenIs(GetType(GetToken)) Then Return True
			Return False
		End Get
	End Property

	Protected Overrides Function Parse() As Boolean
		Dim getIdx As Integer = IndexOfFirstTokenType(GetType(GetToken), 0)
		If getIdx = -1 Then Return false
        ' Tokens before Get, e.g. Private in Private Get, become this accessor's modifiers; with
        ' Get first, Modifiers is left unset here.
        If getIdx > 0 Then
            Me.Modifiers = New ModifierTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, getIdx - 1)
        End If

        Return True
    End Function

    ''' <summary>
    ''' No brace is added after this line because ToTargetLanguage already writes the opening brace
    ''' itself.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property
    Public GenerateReturnVariable, GenerationNecessary As Boolean

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim p As PropertyLine = Me.ContainingPropertyLine()
		If p Is Nothing Then
			ShouldntGetHere()
			Return ""
		End If
		' Gives the property an explicit public visibility when none was written, before any of
		' its modifiers are rendered.
		If p.Modifiers IsNot Nothing Then p.Modifiers.ForcePublicIfNoVisibilitySpecified()
		Dim argString As String = p.Arguments.ToTargetLanguage("")
		Dim sb As New Text.StringBuilder
        ' When the property stays a property, only the get keyword is written, preceded by any
        ' accessor-level modifiers.
        If p.ShouldConvertToTargetLanguage Then
            If Me.Modifiers IsNot Nothing Then
                sb.Append(Modifiers.ToTargetLanguage())
                sb.Append(" ")
            End If
            sb.Append("get")
            sb.Append(vbCrLf)
            sb.Append("{")
            If GenerateReturnVariable AndAlso Not IsNothing(p.Type) AndAlso GenerationNecessary Then
                If Not IsNothing(p.ArrayDefinition) Then
                    p.ArrayDefinition.ToTargetLanguage()
                End If
                sb.Append(vbCrLf)
                ' The property's return type string serves both as the local's declared type and
                ' as the key for its default value.
                sb.Append("" & p.ReturnTypeString & " returnValue = " & DefaultValueForType(p.ReturnTypeString, Nothing, Nothing) & ";")
            End If
        Else

            ' Otherwise the getter becomes a method made of the property's modifiers, return type,
            ' name and arguments, after ForceSharedIfInModule has adjusted the modifiers.
            p.ForceSharedIfInModule()
            sb.Append(p.Modifiers.ToTargetLanguage())
            sb.Append(" ")
            sb.Append(p.ReturnTypeString)
            Dim propName As String = p.Name.ToTargetLanguage()
            Dim originalInterfaceName As String = Me.ImplementedInterfaceOriginalName()
            If originalInterfaceName <> "" Then    'Is the original value of the interface member referenced in an Implements clause
                ' For an implemented interface member, the member name after the dot replaces the
                ' property name, except for a read-only, non-default property with arguments that
                ' implements exactly one externally defined member.
                If Not (p.Modifiers.IsReadOnly AndAlso p.Arguments.ContentsCount() > 0 AndAlso p.Implements.ContentsCount() = 1 AndAlso DirectCast(p.Implements.First, ImplementsClause).HasExternalDefinition() AndAlso Not p.Modifiers.IsDefault) Then
                    propName = originalInterfaceName
                End If
            End If
            ' A leading @ escape is stripped, e.g. @class becomes class, while a lone @ is kept.
            If propName.Length > 1 AndAlso Left(propName, 1) = "@" Then propName = Mid(propName, 2)

            If p.ShouldRenamePropertyGetter() Then
                sb.Append(" get_")
            Else
                sb.Append(" ")
            End If
            sb.Append(propName)
            sb.Append("(")
            sb.Append(argString)
            sb.Append(")")
            sb.Append(vbCrLf)
            sb.Append("{")
            If GenerateReturnVariable AndAlso GenerationNecessary AndAlso p.Type IsNot Nothing Then
                sb.Append(vbCrLf)
                sb.Append("" & p.ReturnTypeString & " returnValue = " & DefaultValueForType(p.ReturnTypeString, Nothing, Nothing) & ";")
            End If
            ' Collapses the double spaces left when the modifiers or return type render empty;
            ' this runs over the whole builder, arguments included.
            sb.Replace("  ", " ")
        End If
        Return sb.ToString
	End Function

End Class
