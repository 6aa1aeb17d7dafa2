''' <summary>
''' Holds one resource of a VB Using statement, either as a variable definition or as a plain
''' expression. The constructor chooses between them by scanning the token range for As or =, and
''' only one of the two fields is ever set. The query methods answer from the variable definition
''' and return False or Nothing for an expression. ToTargetLanguage produces the text that goes
''' inside a C# using header.
''' </summary>
Public Class UsingDefinition
    Inherits VBConverterObject

    Private _varDef As VariableDefinition
    Private _statement As StatementTokenCollection

    Public Sub New()

    End Sub

    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyClass.New()

        Dim isVarDef As Boolean = False
        For k As Integer = startIndex To endIndex
            Dim t As Token = line.Tokens.Token(k)
            ' The first As or = is enough to treat the range as a declaration. Using r = Open()
            ' becomes a variable definition, while Using conn becomes a statement.
            If t.IsAsToken() OrElse t.IsEqualsToken() Then
                isVarDef = True
                Exit For
            End If
        Next

        If isVarDef Then
            _varDef = New VariableDefinition(line, startIndex, endIndex)
        Else
            _statement = New StatementTokenCollection(line.Tokens, startIndex, endIndex)
        End If
    End Sub

    Public Function IsUntyped() As Boolean
        If _varDef IsNot Nothing Then
            Return _varDef.IsUntyped()
        Else
            Return False
        End If
    End Function

    Public Function IsInferredType() As Boolean
        If _varDef IsNot Nothing Then
            Return _varDef.IsInferredType
        Else
            Return False
        End If
    End Function

    Public Function Name() As VariableConstantNameToken
        If _varDef IsNot Nothing Then
            Return _varDef.Name
        Else
            Return Nothing
        End If
    End Function

    Private Function IsUsingDefinition() As Boolean
        If _varDef Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If IsUsingDefinition() Then
            Dim vvds As String = _varDef.ToTargetLanguage("")
            ' When no As type was given and the converted text does not already start with var, a
            ' type is prefixed: var for projects reporting VS2008 or later, otherwise the type
            ' derived from the initializer.
            If _varDef.Type Is Nothing AndAlso Not vvds Like "var *" Then
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then
                    vvds = "var " + vvds
                Else
                    Dim vivt As VariableConstantInitializerTokenCollection = _varDef.Value
                    Dim uuis As Boolean = False
                    vvds = vivt.TypeToTargetType(uuis) + " " + vvds
                End If
            End If

            ' Semicolons are removed because the text is placed inside the parentheses of a using
            ' header, not written as a statement.
            vvds = Replace(vvds, ";", "")
            Return vvds
        Else
            Return _statement.ToTargetLanguage("")
        End If
    End Function
End Class
