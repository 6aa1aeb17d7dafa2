''' <summary>
''' Entry points of the classifier. Their bodies are the VB modules CDllTokenClassifier,
''' CDllLineClassifier and CDllTargetLineClassifier.
''' </summary>
Public Module ModCDll

    '*************************************************************************************
    ' PURPOSE: Classifies the given target line.
    Public Function ClassifyTargetLine(ByVal Line As String, ByVal NextLine As String, ByVal NextLine2 As String) As Int32
        Return CDllTargetLineClassifier.TargetLineTypeOfText(Line, NextLine, NextLine2)
    End Function

    '*************************************************************************************
    ' PURPOSE: Classifies the given token in the C sharp file.
    Public Function ClassifyToken(ByVal Token As String) As Int32
        Return CDllTokenClassifier.TokenTypeOfWord(Token)
    End Function


    '*************************************************************************************
    ' PURPOSE: Classifies the given logical line based on the token types of its tokens.
    Public Function ClassifyLogicalLine(ByVal TokenTypes As TokenTypes(), ByVal ParentType As LineTypes, ByVal NbrTokenTypes As Integer, ByVal lineText As String) As LineTypes
        Return CDllLineClassifier.LineTypeOfTokens(TokenTypes, ParentType, NbrTokenTypes, lineText)
    End Function


    '*************************************************************************************
    ' PURPOSE: Sets the value indicating if Visual Studio 2003 backward compatibilty is required.
    ' PARAMETERS: Value - Enum number - YES = VS 2003 backward compatible, NO = not backward compatible.
    Public Sub SetIsVS2003(ByVal Value As Integer)
        CDllTokenClassifier.UseVS2003Keywords = (Value <> 0)
    End Sub

    '*************************************************************************************
    ' PURPOSE: Sets the value that turns InEnum off.
    ' NOTES: Should be called any time the ClassifyLogicalLine routine is called and the
    '        previous line was from an enum declaration and the current line is not an enum
    '        member line.
    Public Sub SetInEnumOff()
        CDllLineClassifier.LeaveEnumBlock()
    End Sub

    ''' <summary>
    ''' True when term is a decimal integer literal (digits with an optional sign and type suffix).
    ''' </summary>
    Public Function IntegerMatch(ByVal term As String) As Boolean
        Return CDllTokenClassifier.MatchesIntegerLiteral(term)
    End Function

    ''' <summary>
    ''' True when str is a valid C# identifier.
    ''' </summary>
    Public Function IsCSharpIdentifier(ByVal str As String) As Boolean
        Return CDllTokenClassifier.MatchesCSharpIdentifier(str)
    End Function

End Module
