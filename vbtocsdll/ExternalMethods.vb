' Turns Visual Basic Declare statements into target-language external method declarations, and
' handles the ExternalSource directive and external modules. A shared Match property on an
' UndefinedLine first picks the line class. Parse then records the modifiers, charset, name,
' library, alias and argument range in properties, and ToTargetLanguage later builds the output
' text from that state. ExternalMethodLine holds the shared parsing and output, while each
' subclass supplies the name token and the return type; ExternalSubLine always returns void.
' ExternalModule resolves single-term identifiers to system types and uses reflection to recognise
' Visual Basic standard modules.
Imports System.Runtime.InteropServices


''' <summary>
''' Base for Declare lines. Parse relies on the abstract NameToken to find the method name, and
''' ToTargetLanguage relies on TargetLanguageReturnType, so every concrete subclass must supply
''' both.
''' </summary>
Public MustInherit Class ExternalMethodLine
    Inherits NonAggregateLogicalLine
    'dim arr() as type Lib "libname" [Alias "aliasname"] (arglist)

    Protected Sub New()
    End Sub

    Protected Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ' Flags the owning file because the emitted declaration uses interop attribute members
        ' such as CharSet.
        ul.File.NeedsInteropServices=True
    End Sub

    Public Overrides Function IsExternalMethodLine() As Boolean
        Return True
    End Function

    Public MustOverride ReadOnly Property NameToken As ExternalMethodNameToken

    ''' <summary>
    ''' Returns the target return type text. An implementation may also put return-value attribute
    ''' text in marshal, which ToTargetLanguage writes before the modifiers.
    ''' </summary>
    Protected MustOverride Function TargetLanguageReturnType(ByRef marshal As String) As String

    Public Property Name As ExternalMethodNameToken

    Public Overrides Property Modifiers As ModifierTokenCollection

    Public Property CharsetModifier As CharsetModifierToken

    Public Function HasArguments() As Boolean
        ' Gives False both when no argument list was parsed and when the collection is empty, so
        ' callers need no separate Nothing check.
        Return m_Arguments IsNot Nothing AndAlso m_Arguments.ContentsCount() > 0
    End Function

    Private m_Arguments As ArgumentDefinitionCollection

    'return the optional arguments
    Public Property Arguments As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set
            m_Arguments=Value
        End Set
    End Property

    Public Property LibraryName As ExternalMethodLibToken

    Public Property AliasName As ExternalMethodAliasToken

    'end of fields
    Public Overridable ReadOnly Property IsSub As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsFunction As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Accepts any non-empty line that has a Declare token anywhere; the subclass Match narrows
    ''' this by also requiring its own keyword.
    ''' </summary>
    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount=0 Then Return False
            If u.Tokens.AnyTokenIs(GetType(DeclareToken)) _
                Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        'will always begin the LogicalLine
        Name=Nothing
        Modifiers=Nothing
        Arguments=Nothing
        CharsetModifier=Nothing
        LibraryName=Nothing
        AliasName=Nothing
        Dim declareIndex As Integer, subIndex As Integer
        declareIndex=IndexOfFirstTokenType(GetType(DeclareToken),0)
        If declareIndex=-1 Then Return False
        ' Everything from the first logical token up to the token just before Declare counts as
        ' modifiers, e.g. Private in Private Declare Sub.
        Modifiers=New ModifierTokenCollection(Me.Tokens,FirstLogicalToken.LogicalLineIndex,declareIndex-1)
        ' A charset keyword is recognised only in the slot directly after Declare; otherwise
        ' CharsetModifier stays Nothing and the output falls back to Ansi.
        If Tokens.Contents(declareIndex+1).IsCharsetModifierToken Then CharsetModifier=CType(Tokens.Contents(declareIndex+1),CharsetModifierToken)
        Name=NameToken
        If Name Is Nothing Then Return False
        Dim libIndex As Integer = IndexOfFirstTokenType(GetType(LibToken),0)
        If libIndex=-1 Then Return False
        ' The library name is the token right after Lib, and the alias is likewise the token after
        ' Alias when one is present.
        LibraryName=New ExternalMethodLibToken(Tokens.Contents(libIndex+1))
        Dim AliasIndex As Integer=IndexOfFirstTokenType(GetType(AliasToken),0)
        If AliasIndex<>-1 Then
            AliasName=New ExternalMethodAliasToken(Tokens.Contents(AliasIndex+1))
        End If
        Dim argsIndexBegin As Integer=IndexOfFirstTokenType(GetType(LeftParenToken),0)
        ' A Declare without a left parenthesis fails the parse.
        If argsIndexBegin=-1 Then Return False
        ' The right paren matching the first left paren closes the list, so parentheses inside the
        ' arguments stay within the range and those of an array return type stay outside it.
        Dim argsIndexEnd As Integer=IndexOfLastTokenType(GetType(RightParenToken))
        If argsIndexEnd=-1 Then Return False
        ' Walking forward from the first left paren, the tokens ( b ( ) ) give depths 1, 2, 1, 0,
        ' so the scan ends at the fifth token and the inner pair stays inside the list.
        Dim depth As Integer=0
        For i As Integer=argsIndexBegin To argsIndexEnd
            If TypeOf Tokens.Contents(i) Is LeftParenToken Then depth+=1
            If TypeOf Tokens.Contents(i) Is RightParenToken Then depth-=1
            If depth=0 Then
                argsIndexEnd=i
                Exit For
            End If
        Next
        ' Adjacent parens, as in a Declare ending in (), succeed but leave Arguments as Nothing.
        If argsIndexBegin = argsIndexEnd - 1 Then Return True
        ' Only the tokens strictly between the two parens go to the argument collection.
        Arguments=New ArgumentDefinitionCollection(Me,argsIndexBegin+1,argsIndexEnd-1)
        Return True
    End Function

    Private Function ClsCompliantAttribute() As String
        ' No attribute is emitted when there are no arguments or the collection reports itself CLS
        ' compliant; otherwise the CLS attribute goes on its own line before the import attribute.
        If Arguments Is Nothing OrElse Arguments.IsClsCompliant() Then Return ""
        Return TargetCLSCompliantAttribute + vbCrLf
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim sRet As String = ClsCompliantAttribute()
        ' Builds the import attribute in a fixed order: library, the optional entry point taken
        ' from the alias, exact spelling, charset, and last-error capture.
        sRet = sRet + TargetExternalMethodDllImportPrefix + LibraryName.ToTargetLanguage()
        If Not IsNothing(AliasName) Then sRet=sRet + ",EntryPoint=" + AliasName.ToTargetLanguage
        sRet=sRet + ", ExactSpelling=true"
        If Not IsNothing(CharsetModifier) Then
            sRet=sRet + ", CharSet=CharSet."+CharsetModifier.ToTargetLanguage
        Else
            ' Without a charset keyword the output states Ansi explicitly.
            sRet +=  ", CharSet=CharSet.Ansi"
        End If
        sRet=sRet + ", SetLastError=true)" + TargetExternalMethodDllImportClosing + vbCrLf
        'need to handle return type mapping to support C#

        Dim marshal As String =""
        Dim returnType As String = TargetLanguageReturnType(marshal)
        ' Marshal text, when the subclass supplies any, goes after the attribute line and before
        ' the modifiers.
        If Not marshal="" Then sRet = sRet + marshal + " "

        If Not IsNothing(Modifiers) Then
            ' Makes the declaration public when the source gave no visibility keyword; a line with
            ' no modifier collection at all gets public directly.
            Modifiers.ForcePublicIfNoVisibilitySpecified
            sRet = sRet + Modifiers.ToTargetLanguage
            sRet=sRet + " "
        Else
            sRet +=  "public "
        End If

        sRet=sRet + TargetExternalMethodKeyword + " " + returnType + " "
        sRet=sRet+Name.ToTargetLanguage() + "("
        ' Arguments are joined with a comma and a space. When Arguments is Nothing the declaration
        ' ends in empty parens, e.g. a Sub named Beep ends with void Beep();
        If Not IsNothing(Arguments) Then
            Dim cnt As Integer = 0
            Dim arg As ArgumentDefinition
            For Each arg In Arguments.Contents
                If cnt = 0 Then
                    sRet=sRet + arg.ToTargetLanguage
                Else
                    sRet=sRet + ", " + (arg).ToTargetLanguage
                End If
                cnt=cnt + 1
            Next
        End If
        sRet=sRet + ");"
        Return sRet
    End Function
End Class

''' <summary>
''' Name token of a Declare method. It reports itself as both an external-method name and a general
''' method name, so lookups of either kind find it.
''' </summary>
Public MustInherit Class ExternalMethodNameToken
    Inherits DefiningIdentifierToken
    Protected Sub New()
    End Sub

    Protected Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsExternalMethodNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsMethodNameToken() As Boolean
        Return True
    End Function
End Class

Public NotInheritable Class ExternalModule
    Inherits ExternalType
    Public Sub New()
    End Sub

    Public Sub New(t As System.Type)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsExternalModule() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Resolves only single-term identifiers, looking the type up by the token text without
    ''' throwing and ignoring case. Dotted or unknown names yield Nothing.
    ''' </summary>
    Default Public ReadOnly Property Match(token As IdentifierToken) As ExternalType
        Get
            If token.Terms.Length()=1 Then
                Dim candidate As System.Type=System.Type.GetType(token.Value,False,True)
                If IsNothing(candidate) Then Return Nothing
                Return InstanceFor(candidate)
            End If
            Return Nothing
        End Get
    End Property

    Public Overloads Shared ReadOnly Property IsModule(t As System.Type) As Boolean
        Get
            Try
                ' Visual Basic modules compile to sealed classes, so any other type is rejected
                ' before its attributes are read.
                If Not (t.IsSealed AndAlso t.IsClass) Then Return False
                Dim attributes() As Object=t.GetCustomAttributes(False)
                If attributes.Length=0 Then Return False
                ' Only the first custom attribute is compared, by its ToString text, with the
                ' standard module attribute name.
                If attributes(0).ToString="Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute" Then Return True
                Return False
            Catch ee As ExecutionEngineException
                Return False
            Catch e As Exception
                Return False
            End Try
        End Get
    End Property
End Class

Public NotInheritable Class ExternalModuleCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
    End Sub
End Class

Public NotInheritable Class ExternalSourceLine
    Inherits AggregateLogicalLine
    Private m_Path As String

    Public Sub New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Path As String
        Get
            Return m_Path
        End Get
        Set
            m_Path=Value
        End Set
    End Property

    Private m_ExternalLineNumber As Integer

    Public Property ExternalLineNumber As Integer
        Get
            Return m_ExternalLineNumber
        End Get
        Set
            m_ExternalLineNumber=Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' A line with fewer than six logical tokens cannot hold the directive and its two
        ' arguments, so it fails.
        If LogicalTokenCount() < 6 Then Return False
        'external source line has the format:
        'Endofline ExternalSource ( "path", linenumber) 
        'set position to token after external source
        'so 5 tokens into the line...
        Path = ThirdLogicalToken.Value
        ExternalLineNumber = FifthLogicalToken.Value
        Return True
    End Function

    ''' <summary>
    ''' The directive opens no block, so no brace follows it in the output.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "#line " + CStr(ExternalLineNumber) + " " + Chr(34) + Path + Chr(34)
    End Function
End Class

Public NotInheritable Class ExternalSourceToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsExternalSourceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "ExternalSource"
        End Get
    End Property
End Class

Public NotInheritable Class ExternalSubLine
    Inherits ExternalMethodLine

    Public Sub New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property IsSub As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base Match: a line qualifies only when it holds both a Declare token and a Sub
    ''' token.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount=0 Then Return False
            If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return False
            If u.Tokens.AnyTokenIs(GetType(SubToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameToken As ExternalMethodNameToken
        Get
            ' The method name is taken as the token right after the Sub keyword.
            Dim subNameIndex As Integer = IndexOfFirstTokenType(GetType(SubToken),0)+1
            If subNameIndex = -1 Then Return Nothing
            Return New ExternalSubNameToken(Tokens.Contents(subNameIndex))
        End Get
    End Property

    Protected Overrides Function TargetLanguageReturnType(ByRef marshal As String) As String
        ' A Sub returns no value, so the result is void and marshal stays empty.
        Return "void"
    End Function
End Class

Public NotInheritable Class ExternalSubNameToken
    Inherits ExternalMethodNameToken

    Public Sub New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsExternalSubNameToken() As Boolean
        Return True
    End Function
End Class
