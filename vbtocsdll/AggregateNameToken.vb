''' <summary>
''' Identifier token that names an aggregate declaration, answering type, struct, shared and
''' term-resolution questions by consulting the line it sits on. When that line is a
''' NamedAggregrateLogicalLine, Type comes from it and ResolveTerm works through that definition;
''' otherwise Type is Nothing and ResolveTerm returns False.
''' </summary>
Public MustInherit Class AggregateNameToken
    Inherits DefiningIdentifierToken

    Protected Sub New()
    End Sub ' New

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub ' New

    Public NotOverridable Overrides Function IsAggregateNameToken() As Boolean
        Return True
    End Function ' IsAggregateNameToken

    ''' <summary>
    ''' Read-only in effect: the getter forwards to the owning line and the setter discards any
    ''' value assigned.
    ''' </summary>
    Public NotOverridable Overrides Property Type As IIdentifierDefinition
        Get
            'This exists primarily for structuralChildren (most of which are classes and structures).
            'It seems that we should implement this for other classes as well.

            Dim nocl As NamedAggregrateLogicalLine = TryCast(Me.LogicalLine, NamedAggregrateLogicalLine)
            If nocl IsNot Nothing Then Return nocl.Type
            Return Nothing
        End Get
        Set
            'Let it go
        End Set
    End Property

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub ' New

    Public Overrides Function IsStruct() As Boolean
        Return Me.LogicalLine.IsStructureLine
    End Function ' IsStruct

    ''' <summary>
    ''' Resolves against the definition's own Type when it has one, otherwise against the definition
    ''' itself, always with includeProtected False; returns False when there is no definition.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
        Get
            If Me.Type IsNot Nothing Then
                Dim identifierDefinition As IIdentifierDefinition = Me.Type
                Try
                    ' Returns False when the definition's type is a TypeNameToken that points back
                    ' to this very token, so resolution never runs through itself; any exception
                    ' in this check is swallowed and resolution carries on.
                    If TypeOf identifierDefinition.Type Is TypeNameToken AndAlso
                        (DirectCast(identifierDefinition.Type, TypeNameToken).Definition Is Me) Then
                        Return False
                    End If
                Catch
                    'Ignore it.
                End Try
                If identifierDefinition.Type IsNot Nothing Then
                    Return identifierDefinition.Type.ResolveTerm(term, identifier, False)
                Else
                    If identifierDefinition.ResolveTerm(term, identifier, False) Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Get
    End Property ' ResolveTerm

    ''' <summary>
    ''' Shared only when the owning line is a named aggregate line whose modifiers include Shared;
    ''' any other line gives False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean
        Dim ll As LogicalLine = Me.LogicalLine
        If ll.IsNamedAggregateLogicalLine() Then
            Dim nagl As NamedAggregrateLogicalLine = DirectCast(ll, NamedAggregrateLogicalLine)
            Return nagl.Modifiers.IsShared
        Else
            Return False
        End If
    End Function ' IsShared

    ''' <summary>
    ''' Adds nothing to the base conversion; the qualifier is passed through unchanged.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim mybase_tts As String = MyBase.ToTargetLanguage(qualifier)
        Return mybase_tts
    End Function ' ToTargetLanguage

End Class
