''' <summary>
''' Type token naming a class, whose term resolution searches well beyond its base lookup. It tries
''' the base first, then the class lines of other tokens the project matches to this name, then the
''' superclass chain, and finally the implemented interfaces. On output it renames MySettings to
''' Settings when the token appears in Settings.Designer.vb.
''' </summary>
Public NotInheritable Class ClassNameToken
Inherits TypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsClassNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' The base lookup runs first; only when it fails is the wider search made.
            If Not MyBase.ResolveTerm(term, identifier) Then

                ' Each matching token other than this one has its line cast to ClassLine and
                ' searched.
                For Each t As ClassNameToken In Project.ClassNameTokensMatching(Me).Contents
                    If Not t Is Me AndAlso CType(t.LogicalLine, ClassLine).Identifiers.ResolveTerm(term) Then Return True
                Next t

                If LogicalLine.IsClassLine Then
                    Dim ll As ClassLine = CType(LogicalLine, ClassLine)
                    Dim superclass As IClassDefinition = ll.Superclass

                    ' *** Guard against circular superclass relationships
                    Dim guardList As New List(Of IClassDefinition)
                    ' The walk stops at a missing superclass, a chain leading straight back to ll,
                    ' a class that is its own superclass, or one already in guardList. E.g. if A
                    ' inherits B, B inherits C and C inherits B, then B and C are checked, B is
                    ' met again, and the loop exits.
                    Do While Not superclass Is Nothing AndAlso Not ll Is superclass.Superclass
                        guardList.Add(superclass)
                        If superclass.ResolveTerm(term, identifier, includeProtected) Then Return True
                        If superclass Is superclass.Superclass Then Exit Do
                        superclass = superclass.Superclass
                        If guardList.Contains(superclass) Then Exit Do
                    Loop
                    ' Each identifier reference in the Implements clauses is then asked to resolve
                    ' the term, passing includeProtected along.
                    If Not ll.Interfaces Is Nothing Then
                        For Each t As ImplementsClause In ll.Interfaces.Contents
                            For Each t2 As VBConverterObject In t.Contents
                                If t2.IsIdentifierReferenceToken AndAlso CType(t2, IdentifierReferenceToken).ResolveTerm(term, identifier, includeProtected) Then Return True
                            Next t2
                        Next t
                    End If
                End If
                Return False
            End If
            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Try
            Dim tt As String = MyBase.ToTargetLanguage(qualifier)
            ' Both sides of the file-name test are upper case, so it ignores case; any exception
            ' falls back to the plain base text.
            If tt = "MySettings" AndAlso File.FileNameWithoutDirectory.ToUpper = "SETTINGS.DESIGNER.VB" Then
                Return "Settings"
            Else
                Return tt
            End If
        Catch ex As Exception
            Return MyBase.ToTargetLanguage(qualifier)
        End Try

    End Function

End Class
