'***************************************************************************************
'File: LineSplitToken
'
'Written On: 5/4/11
'
'Purpose: Represents a ":" character
'***************************************************************************************
Public NotInheritable Class LineSplitToken
    Inherits SpecialCharacterToken

    '*************************************************************************************
    'New
    '
    'Written On: 5/4/11
    '
    'Purpose: Create the object
    '*************************************************************************************
    Public Sub New()
        ' The parameterless form leaves the token detached from any logical line or position.
        MyBase.New()
    End Sub

    '*************************************************************************************
    'IsLineSplitToken
    '
    'Written On: 5/4/11
    '
    'Purpose: Returns true if this token is a line split token
    '*************************************************************************************
    Public Overrides Function IsLineSplitToken() As Boolean
        ' Overridden so callers can recognize a statement separator through the base-class test
        ' instead of a type check.
        Return True
    End Function

    '*************************************************************************************
    'New
    '
    'Written On: 5/4/11
    '
    'Purpose: Create the object
    '*************************************************************************************
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer,
                   ByVal isInAttribute As Boolean, ByVal pos As Integer)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)

    End Sub

    '*************************************************************************************
    'Keyword
    '
    'Written On: 5/4/11
    '
    'Purpose: Return the token keyword
    '*************************************************************************************
    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The keyword is the literal colon text this token stands for.
            Return ":"
        End Get
    End Property

End Class
