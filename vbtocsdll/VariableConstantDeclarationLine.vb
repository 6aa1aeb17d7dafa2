Option Explicit On

'* This is the parent class for all lines that declare a variable or a constant
'* All subclasses must define only one property: DefiningToken, for example "VariableToken" or "ConstToken"
'* A variable line is at class level if it's not within a routine
Public MustInherit Class VariableConstantDeclarationLine
    Inherits vbtocs.NonAggregateLogicalLine

    '* Every subclass defines the DefiningToken that introduces its declarations.
    '* At class level this can be VariableToken for Dim and WithEvents, ConstToken for Shared, Const, etc.
    '* At routine level this should be VariableToken or ConstToken
    Protected MustOverride ReadOnly Property DefiningToken() As System.Type

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Private m_Modifiers As ModifierTokenCollection
    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    '* It returns the list of the identifiers defined by this instruction
    '* Each identifier has a type specified or not
    '* Example: Dim I As Integer, X As Integer, Pippo, Y As Long returns:
    '* I As integer, X As integer, Pippo as Undefined Type, Y As Long
    Private m_Definitions As VariableConstantDefinitionCollection
    Public Property Definitions() As VariableConstantDefinitionCollection
        Get
            Return m_Definitions
        End Get
        Set(ByVal Value As VariableConstantDefinitionCollection)
            m_Definitions = Value
        End Set
    End Property

    '* This will be implement in each subclass
    '* Example: Private const MaxLen as Integer = 20 --> Private const
    Protected MustOverride Function CreateModifierCollection(
                                                                        ByVal tokens As TokenCollection,
                                                                        ByVal startIndex As Integer,
                                                                        ByVal endIndex As Integer) As ModifierTokenCollection

    '* This will be implement in each subclass
    '* IT DEPENDS on the real type of the subclass executing the code, for example CreateConstDefinitionCollection in ConstDeclarationLine class
    Protected MustOverride Function CreateDefinitionCollection(
                                                                            ByVal line As LogicalLine,
                                                                            ByVal startIndex As Integer,
                                                                            ByVal endIndex As Integer) As VariableConstantDefinitionCollection

    '* It returns True
    '* It's sealed because it cannot be redefined
    Public Overrides NotOverridable Function IsVariableConstantDeclarationLine() As Boolean
        Return True
    End Function

    '* A variable is a class variable if it's defined inside the class but outside any routine
    Public Function IsClassDeclaration() As Boolean
        If Me.ContainingClassLine(Nothing) Is Nothing Then Return False

        If Me.ContainingRoutineLine Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsStatic() As Boolean
        If Me.Modifiers Is Nothing Then Return False
        Return Me.Modifiers.IsStatic
    End Function

    ''' <summary>
    ''' For a name declared without a type, returns the type of the first later definition in the
    ''' same statement that has one. For "Dim A, B As Long", A gets Long. a and g receive that
    ''' definition's array definition and generic values and are set only when a type is found.
    ''' Returns Nothing if n is not found or no later definition is typed.
    ''' </summary>
    Public Function NextTypeAfterName(ByVal n As VariableConstantNameToken, ByRef a As ArrayDefinitionTokenCollection, ByRef g As Object) As IIdentifierDefinition
        Dim defn As VariableConstantDefinition
        For i As Integer = 0 To Me.Definitions.ContentsCount - 1
            defn = Me.Definitions.Contents(i)
            If defn.Name Is n Then
                For j = i + 1 To Me.Definitions.ContentsCount - 1
                    defn = Me.Definitions.Contents(j)
                    If defn.Type IsNot Nothing Then
                        a = defn.ArrayDefinition
                        g = defn.GenericTypeValues
                        Return defn.Type
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    Protected Overrides Function Parse() As Boolean
        Me.Modifiers = Nothing

        Dim t As Token = Me.LastLogicalToken()
        If IsNothing(t) Then Return False
        ' Stops at the first token that is not a modifier, leaving lastKeywordIndex on it. The
        ' modifiers are the tokens before it. Modifiers is set only when such a token is found.
        Dim lastKeywordIndex As Integer = Me.FirstLogicalToken.LogicalLineIndex
        For lastKeywordIndex = Me.FirstLogicalToken.LogicalLineIndex To t.LogicalLineIndex
            If Not Me.Tokens.Token(lastKeywordIndex).IsModifierToken Then
                Me.Modifiers = CreateModifierCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, (lastKeywordIndex - 1))
                Exit For
            End If
        Next

        If Me.Modifiers Is Nothing Then Return False

        '  Object must be explicitly be declare as public to be accessible by other class (e.g. resources...)
        If Not Me.Modifiers.IsVisibilitySpecified Then
            ' A class-level declaration in a structure with no visibility of its own takes the
            ' structure's visibility, after the structure is forced to Public.
            Dim declaringClass As StructureLine = Me.ContainingStructureLine
            If declaringClass IsNot Nothing AndAlso IsNothing(Me.ContainingRoutineLine) Then
                declaringClass.Modifiers.ForcePublic()
                Me.Modifiers.SetVisibilityIfNotSpecified(declaringClass.Modifiers)
            End If
        End If

        ' A Static variable inside a routine flags that routine as having static variables.
        If Me.Modifiers.IsStatic AndAlso Me.ContainingRoutineLine IsNot Nothing Then
            Me.ContainingRoutineLine.HasStaticVariables = True
        End If

        ' Definitions begin after the modifiers. The subclass's DefiningToken, such as Dim or
        ' Const, is skipped only when present, since a line like "Private X As Integer" has none.
        Dim startIndex As Integer = lastKeywordIndex
        If Me.Tokens.Token(startIndex).GetType Is Me.DefiningToken Then
            startIndex += 1
        End If
        Me.Definitions = CreateDefinitionCollection(Me, startIndex, t.LogicalLineIndex)
        ' An untyped name first borrows the type of the next typed name. Failing that it gets
        ' Object. With Option Infer and both an array definition and a value, it gets the type
        ' inferred from the array value instead. Only the fallback sets IsInferredType.
        For i = 0 To Me.Definitions.ContentsCount - 1
            Dim defn As VariableConstantDefinition = Me.Definitions.Contents(i)
            If defn.Type Is Nothing Then
                Dim a As ArrayDefinitionTokenCollection = Nothing
                Dim g As Object = Nothing
                defn.Type = NextTypeAfterName(defn.Name, a, g)

                If defn.Type IsNot Nothing Then
                    defn.GenericTypeValues = g
                End If
                If defn.Type Is Nothing Then
                    Dim typeName As String = "Object"
                    If Me.File.OptionInfer AndAlso Not IsNothing(defn.ArrayDefinition) AndAlso Not IsNothing(defn.Value) Then
                        typeName = defn.Value.ArrayInferredType()
                    End If
                    ' The created type token takes the name token's collection, index, attribute
                    ' flag and position.
                    defn.Type = New TypeNameToken(defn.Name.LogicalLineTokenCollection, defn.Name.LogicalLineIndex, typeName, defn.Name.IsInAttribute, defn.Name.PhysicalLinePos)
                    defn.IsInferredType = True
                End If
            End If
        Next

        ' Returns False if a parse error was recorded, even when definitions were built.
        Return Not Me.ParseError
    End Function

    Public Sub RenameForStatic()
        For Each definition As VariableDefinition In Me.Definitions.Contents
            definition.RenameForStatic()
        Next
    End Sub

    ''' <summary>
    ''' True only when t is the same token instance as one in some definition's initial value. Any
    ''' exception is reported and gives False.
    ''' </summary>
    Public Function IsTokenInInitialization(ByVal t As Token) As Boolean
        Try
            If Me.Definitions Is Nothing Then Return False
            For Each defn As VariableConstantDefinition In Me.Definitions.Contents
                If defn.Value IsNot Nothing Then
                    For Each value As Token In defn.Value.Contents
                        If value Is t Then Return True
                    Next
                End If
            Next
            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function
End Class
