''' <summary>
''' Converts one ReDim target and its new bounds into a C# assignment. ReDimObject holds the tokens
''' that name the target, and ArrayDefinition holds the parenthesised bounds;
''' ReDimVariableCollection supplies both. ToTargetLanguage first works out the element type name.
''' It then emits a fresh array allocation, or, when the owning line has Preserve, a copy that keeps
''' the old contents. The copy uses Array.Resize for single-dimension non-property targets and
''' CopyArray otherwise. IsPropertyRedim and ForceProperty keep properties away from Array.Resize,
''' whose ref argument cannot be a property.
''' </summary>
Public NotInheritable Class ReDimVariable
    Inherits VBConverterObject
#Region "Constructors"
    Public Sub New()

    End Sub

    Public Sub New(redimObj As TokenCollection, lastdef As ArrayDefinitionTokenCollection)
        Me.ReDimObject = redimObj
        Me.ArrayDefinition = lastdef
    End Sub

#End Region

#Region "Methods"
    Public Function Name() As IdentifierReferenceToken
        Try
            ' The first logical token of the target is the array name. If it is not an identifier
            ' reference, the cast throws, the exception goes to HandleException, and Nothing is
            ' returned.
            Return CType(ReDimObject.FirstLogicalToken, IdentifierReferenceToken)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Public Function PreserveSpecified() As Boolean
        ' Preserve belongs to the whole ReDim statement, so it is read from the owning line rather
        ' than stored per variable.
        Return ReDimLine.PreserveSpecified
    End Function

    ''' <summary>
    ''' The owning ReDim line is found through the target's logical line, so it is found also when
    ''' Name is Nothing.
    ''' </summary>
    Public Function ReDimLine() As ReDimLine
        Return CType(ReDimObject.LogicalLine, ReDimLine)
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim s1 As String
        ' Without a resolved name or definition, the element type falls back to TargetObjectClass.
        If IsNothing(Name()) OrElse IsNothing(Name.Definition) Then
            s1 = TargetObjectClass
        Else
            ' This is the declared type of the redimensioned variable. A type declared inside a
            ' module gets the module name as a qualifier, so a type "Point" in module "Shapes"
            ' becomes "Shapes.Point".
            Dim t As IIdentifierDefinition = Name.Definition.Type
            If t Is Nothing Then
                s1 = TargetObjectClass
            Else
                s1 = t.ToTargetLanguage()
                If t.IsTypeNameToken Then
                    Dim tn As TypeNameToken = CType(t, TypeNameToken)
                    If Not tn.Definition Is Nothing Then
                        Dim ll As LogicalLine = tn.Definition.LogicalLine
                        If ll IsNot Nothing Then
                            Dim ml As ModuleLine = ll.ContainingModuleLine

                            If Not ml Is Nothing Then
                                s1 = ml.Name.ToTargetLanguage() & "." & s1
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Dim s As String
        If PreserveSpecified() Then
            ' The array definition text is used in the cast to the array type. Inside its outer
            ' characters, the rank markers for two to six dimensions are removed, and then the
            ' outer characters are put back.
            Dim tmp As String = ArrayDefinition.ToTargetLanguage()
            Dim tmp2 As String = Mid(tmp, 2, tmp.Length - 2) ' remove the open and close parens
            tmp2 = TargetLineReplace(tmp2, "[,]", "")
            tmp2 = TargetLineReplace(tmp2, "[,,]", "")
            tmp2 = TargetLineReplace(tmp2, "[,,,]", "")
            tmp2 = TargetLineReplace(tmp2, "[,,,,]", "")
            tmp2 = TargetLineReplace(tmp2, "[,,,,,]", "")
            tmp = Left(tmp, 1) & tmp2 & Right(tmp, 1)
            ' VS2003 projects always use CopyArray. The result is cast back to the array type
            ' because CopyArray returns Array.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2003 Then
                s = ReDimObject.ToTargetLanguage() & " = (" & s1 & tmp & ") Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array) " & ReDimObject.ToTargetLanguage() & ", new " & s1 & ArrayDefinition.InitialValueArrayDefinition() & ");"
            Else
                ' first check to see if this is the array is single dimensioned, then use array.Resize
                Dim currValue = ArrayDefinition.InitialValueArrayDefinition()
                ' A comma in the new bounds means more than one dimension, which Array.Resize
                ' cannot handle. Property targets also go through CopyArray because they cannot be
                ' passed by ref. Otherwise the first and last characters of the bounds are
                ' stripped, so bounds text "[5]" gives "Array.Resize(ref a, 5);".
                If currValue.Contains(",") OrElse IsPropertyRedim() Then
                    s = ReDimObject.ToTargetLanguage() & " = (" & s1 & tmp & ") Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array) " & ReDimObject.ToTargetLanguage() & ", new " & s1 & ArrayDefinition.InitialValueArrayDefinition() & ");"
                Else
                    ' it is a single dimension array
                    s = "Array.Resize(ref " & ReDimObject.ToTargetLanguage & ", " & Mid(currValue, 2, currValue.Length - 2) & ");"
                End If
            End If
        Else
            ' Without Preserve, a new array replaces the old one outright.
            s = ReDimObject.ToTargetLanguage() & " = new " & s1

            ' On VS2005 or later, a generic variable's or argument's type arguments are appended
            ' to the element type before the sizes.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso Not Name() Is Nothing AndAlso Not Name().Definition Is Nothing Then
                If Name.Definition.IsVariableNameToken OrElse Name.Definition.IsArgumentNameToken Then
                    Dim vn As VariableConstantNameToken = CType(Name().Definition, VariableConstantNameToken)
                    If Not vn.Definition.GenericTypeValues Is Nothing Then
                        ' need to get the variable's type values
                        s = s & vn.Definition.GenericTypeValues.ToTargetLanguage()
                    End If
                End If
            End If
            s = s & ArrayDefinition.InitialValueArrayDefinition()

            s = TargetLineReplace(s, "[]", "") ' if an array of arrays are being initialized, then we must strip the "[]" off
            ' try to strip the array brackets off of arrays of arrays being created
            ' (e.g. after converting: int [][][] a = new int [1][][]; --- we want to make this: int[][][] a = new int [1][];)
            If ReDimObject.ContentsCount = 1 AndAlso ReDimObject(0).IsIdentifierReferenceToken Then
                Dim rd As IdentifierReferenceToken = ReDimObject(0).AsIdentifierReferenceToken()
                If Not rd.Definition Is Nothing Then
                    ' variable or argument being redimmed

                    If rd.Definition.IsVariableNameToken OrElse rd.Definition.IsArgumentNameToken Then
                        Dim v As VariableConstantDefinition = CType(rd.Definition, VariableConstantNameToken).Definition
                        Dim d As ArrayDefinitionTokenCollection = v.ArrayDefinition

                        ' Each further jagged rank comes from the variable's declared array
                        ' definition. Starting at its third token, each consecutive parenthesised
                        ' group appends one "[]", so two groups "( ) ( )" there add "[][]".
                        If Not d Is Nothing AndAlso d.ContentsCount > 2 Then
                            Dim t As Token = d(2)

                            Do
                                If Not t.IsLeftParenToken Then Exit Do
                                Dim r As RightParenToken = CType(t, LeftParenToken).MatchingRightParenToken
                                If r Is Nothing Then Exit Do

                                s = s & "[]"
                                t = r.NextLogicalToken
                            Loop While t IsNot Nothing
                        End If
                    End If
                End If
            End If
            s = s & ";"
        End If

        Return s
    End Function

    Private Function IsPropertyRedim() As Boolean
        ' ForceProperty makes the target count as a property whatever its definition resolves to.
        If ForceProperty Then Return True
        ' Only a target made of a single identifier reference is checked, so a member access such
        ' as "a.b" returns False unless forced.
        If ReDimObject Is Nothing OrElse ReDimObject.ContentsCount <> 1 OrElse ReDimObject(0).IsIdentifierReferenceToken = False Then
            Return False
        End If
        Dim idr As IdentifierReferenceToken = CType(ReDimObject(0), IdentifierReferenceToken)
        If Not idr.Definition Is Nothing AndAlso idr.Definition.IsProperty Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Properties"
    ' Set by the CS0206 fix: the target is converted as a property, whatever it resolves to.
    Public ForceProperty As Boolean = False

    Public ReDimObject As TokenCollection
    Public ArrayDefinition As ArrayDefinitionTokenCollection
#End Region
End Class
