''' <summary>
''' The modifier keywords of a declaration (Public, Shared, Overrides, ...), as they stand between
''' startIndex and endIndex of the line. The Force/Delete members change the set before the line is
''' written as C#.
''' </summary>
Public Class ModifierTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#Region "Queries"

    ''' <summary>
    ''' Stops at the first matching token, so an empty collection always returns False.
    ''' </summary>
    Private Function HasToken(ByVal test As Func(Of Token, Boolean)) As Boolean
        For Each t As Token In Contents
            If test(t) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when no token matches, so PublicToken and MustOverrideToken return Nothing
    ''' in that case and callers must check before using the result.
    ''' </summary>
    Private Function FirstTokenWhere(ByVal test As Func(Of Token, Boolean)) As Token
        For Each t As Token In Contents
            If test(t) Then Return t
        Next
        Return Nothing
    End Function

    Public Function IsPublic() As Boolean
        Return HasToken(Function(t) t.IsPublicToken)
    End Function
    Public Function IsPrivate() As Boolean
        Return HasToken(Function(t) t.IsPrivateToken)
    End Function
    Public Function IsProtected() As Boolean
        Return HasToken(Function(t) t.IsProtectedToken)
    End Function
    Public Function IsFriend() As Boolean
        Return HasToken(Function(t) t.IsFriendToken)
    End Function
    Public Function IsShared() As Boolean
        Return HasToken(Function(t) t.IsSharedToken)
    End Function
    Public Function IsStatic() As Boolean
        Return HasToken(Function(t) t.IsStaticToken)
    End Function
    Public Function IsReadOnly() As Boolean
        Return HasToken(Function(t) t.IsReadOnlyToken)
    End Function
    Public Function IsWriteOnly() As Boolean
        Return HasToken(Function(t) t.IsWriteOnlyToken)
    End Function
    Public Function IsDefault() As Boolean
        Return HasToken(Function(t) t.IsDefaultToken)
    End Function
    Public Function IsMustOverride() As Boolean
        Return HasToken(Function(t) t.IsMustOverrideToken)
    End Function
    Public Function IsMustInherit() As Boolean
        Return HasToken(Function(t) t.IsMustInheritToken)
    End Function
    Public Function IsNotInheritable() As Boolean
        Return HasToken(Function(t) t.IsNotInheritableToken)
    End Function
    Public Function IsOverrides() As Boolean
        Return HasToken(Function(t) t.IsOverridesToken)
    End Function
    Public Function IsOverridable() As Boolean
        Return HasToken(Function(t) t.IsOverridableToken)
    End Function
    Public Function IsPartial() As Boolean
        Return HasToken(Function(t) t.IsPartialToken)
    End Function
    Public Function IsShadows() As Boolean
        Return HasToken(Function(t) t.IsShadowsToken)
    End Function
    Public Function IsAsync() As Boolean
        Return HasToken(Function(t) t.IsAsyncToken)
    End Function

    ''' <summary>
    ''' True when any of Public, Private, Protected or Friend is written.
    ''' </summary>
    Public Function IsVisibilitySpecified() As Boolean
        Return HasToken(Function(t) t.IsVisibilityToken)
    End Function

    ''' <summary>
    ''' CType of Nothing gives Nothing here rather than throwing, because the cast only happens
    ''' after a token that reports IsPublicToken was found.
    ''' </summary>
    Public Function PublicToken() As PublicToken
        Return CType(FirstTokenWhere(Function(t) t.IsPublicToken), PublicToken)
    End Function

    Public Function MustOverrideToken() As MustOverrideToken
        Return CType(FirstTokenWhere(Function(t) t.IsMustOverrideToken), MustOverrideToken)
    End Function

    ''' <summary>
    ''' Public ranks above Protected Friend, then Friend, Protected and Private; a collection with
    ''' no visibility keyword ranks lowest. On a tie this collection is returned.
    ''' </summary>
    Public Function HighestVisibility(ByVal other As ModifierTokenCollection) As ModifierTokenCollection
        If other Is Nothing Then Return Me
        If other.VisibilityRank() > VisibilityRank() Then Return other
        Return Me
    End Function

    ''' <summary>
    ''' The order of the checks decides the rank. Public comes first, so any collection with Public
    ''' ranks 5. Protected with Friend is tested before Friend alone, so "Protected Friend" ranks 4
    ''' instead of falling through to 3. For example, Friend ranks 3 and Private ranks 1.
    ''' </summary>
    Private Function VisibilityRank() As Integer
        If IsPublic() Then Return 5
        If IsProtected() AndAlso IsFriend() Then Return 4
        If IsFriend() Then Return 3
        If IsProtected() Then Return 2
        If IsPrivate() Then Return 1
        Return 0
    End Function

#End Region

#Region "Changes"

    ''' <summary>
    ''' Collects the survivors into a new list and then replaces Contents, so the loop never walks
    ''' an array it is changing. The remaining tokens keep their order.
    ''' </summary>
    Private Sub RemoveWhere(ByVal test As Func(Of Token, Boolean))
        Dim kept As New List(Of Token)
        For Each t As Token In Contents
            If Not test(t) Then kept.Add(t)
        Next
        Contents = kept.ToArray()
    End Sub

    ''' <summary>
    ''' Modifiers are written in front, as C# declarations usually start with the visibility.
    ''' </summary>
    Private Sub InsertFirst(ByVal t As Token)
        Dim all As New List(Of Token)
        all.Add(t)
        all.AddRange(Contents)
        Contents = all.ToArray()
    End Sub

    ''' <summary>
    ''' Every visibility keyword is removed before one is inserted, including both halves of
    ''' Protected Friend. At most one visibility keyword is left, and it is first.
    ''' </summary>
    Private Sub ForceVisibility(ByVal visibility As Token)
        RemoveWhere(Function(t) t.IsVisibilityToken)
        InsertFirst(visibility)
    End Sub

    ''' <summary>
    ''' Returns at once when Public is already present. Otherwise "Private Shared" becomes "Public
    ''' Shared", with the Private token dropped.
    ''' </summary>
    Public Sub ForcePublic()
        If IsPublic() Then Return
        ForceVisibility(New PublicToken)
    End Sub

    ''' <summary>
    ''' Leaves an explicit Private, Friend or Protected untouched and only fills in Public when the
    ''' declaration had none.
    ''' </summary>
    Public Sub ForcePublicIfNoVisibilitySpecified()
        If Not IsVisibilitySpecified() Then ForcePublic()
    End Sub

    ''' <summary>
    ''' Unlike the other Force methods, an existing Protected is not enough when Friend is also
    ''' present. "Protected Friend" is therefore narrowed to a single Protected.
    ''' </summary>
    Public Sub ForceProtected()
        If IsProtected() AndAlso Not IsFriend() Then Return
        ForceVisibility(New ProtectedToken)
    End Sub

    Public Sub ForcePrivate()
        If IsPrivate() Then Return
        ForceVisibility(New PrivateToken)
    End Sub

    ''' <summary>
    ''' Skips the add when Shared is already present, so the keyword is not written twice.
    ''' </summary>
    Public Sub ForceShared()
        If IsShared() Then Return
        Add(New SharedToken)
    End Sub

    Public Sub ForcePartial()
        If IsPartial() Then Return
        Add(New PartialToken)
    End Sub

    ''' <summary>
    ''' Copies the visibility of another declaration when this one writes none.
    ''' </summary>
    Public Sub SetVisibilityIfNotSpecified(ByVal other As ModifierTokenCollection)
        ' Nothing is changed when other is Nothing or this collection already has its own
        ' visibility.
        If other Is Nothing OrElse IsVisibilitySpecified() Then Return
        ' i counts the tokens inserted so far, so copied keywords stay in other's order at the
        ' front. For example, other "Protected Friend" inserts Protected at 0 and Friend at 1,
        ' giving "Protected Friend Shared" when this collection held only Shared.
        Dim i As Integer = 0
        For Each t As Token In other.Contents
            If t.IsVisibilityToken Then
                Dim all As New List(Of Token)(Contents)
                ' A fresh token of the same runtime type is created rather than sharing other's
                ' token object. This needs each visibility token type to have a parameterless
                ' constructor.
                all.Insert(i, CType(Activator.CreateInstance(t.GetType()), Token))
                Contents = all.ToArray()
                i += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes all visibility tokens, so both Protected and Friend go from "Protected Friend".
    ''' </summary>
    Public Sub DeleteVisibility()
        RemoveWhere(Function(t) t.IsVisibilityToken)
    End Sub
    Public Sub DeletePublic()
        RemoveWhere(Function(t) t.IsPublicToken)
    End Sub
    Public Sub DeleteOverrides()
        RemoveWhere(Function(t) t.IsOverridesToken)
    End Sub
    Public Sub DeleteMustOverride()
        RemoveWhere(Function(t) t.IsMustOverrideToken)
    End Sub
    Public Sub DeleteShadows()
        RemoveWhere(Function(t) t.IsShadowsToken)
    End Sub

    ''' <summary>
    ''' A new collection holding the same tokens, so Force/Delete on the copy leave this one as it is.
    ''' </summary>
    Public Function Copy() As ModifierTokenCollection
        Dim c As New ModifierTokenCollection
        c.Contents = CopyContents()
        Return c
    End Function

#End Region

#Region "Output"

    ''' <summary>
    ''' The C# keywords of the tokens, space separated; tokens with no C# keyword (Dim, Overloads,
    ''' WithEvents, ...) add nothing.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Join(Function(t) True)
    End Function

    Public Function ToTargetLanguageWithoutVisibility() As String
        Return Join(Function(t) Not t.IsVisibilityToken)
    End Function

    ''' <summary>
    ''' Drops both Shared and Static tokens while keeping every other modifier.
    ''' </summary>
    Public Function ToTargetLanguageWithoutStatic() As String
        Return Join(Function(t) Not t.IsSharedToken AndAlso Not t.IsStaticToken)
    End Function

    ''' <summary>
    ''' Each token's C# text is trimmed. Empty results are skipped, and text equal to an earlier
    ''' part is skipped too, so two tokens mapping to the same C# keyword produce it once.
    ''' </summary>
    Private Function Join(ByVal include As Func(Of Token, Boolean)) As String
        Dim parts As New List(Of String)
        For Each t As Token In Contents
            If include(t) Then
                Dim s As String = t.ToTargetLanguage("")
                ' Contains compares the trimmed text, so duplicates are found even when one
                ' token's output carries extra spaces.
                If s IsNot Nothing AndAlso s.Trim() <> "" AndAlso Not parts.Contains(s.Trim()) Then parts.Add(s.Trim())
            End If
        Next
        Return String.Join(" ", parts)
    End Function

#End Region

End Class
