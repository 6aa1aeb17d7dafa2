' Emits one element of a tuple declaration. Its name is built as a TupleNameToken, and the
' containing TupleDefinitionCollection parses each element into this class.
Imports System.Text

Public Class TupleDefinition
    Inherits VariableDefinition
    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        MyBase.New(line, startIndex, endIndex)
    End Sub

    Protected Overrides Function CreateNameToken(t As Token) As VariableConstantNameToken
        Dim n As New TupleNameToken(t)
        Return n
    End Function

    Public Overrides Function IsTupleDefinition() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        ' Output is attributes, then the converted type, then a space and the name.
        Dim sb As New StringBuilder()
        If Not IsNothing(Attributes) Then sb.Append(Attributes.ToTargetLanguage)
        sb.Append(TypeToTargetLanguage)

        If Name IsNot Nothing Then
            sb.Append(" ")
            Dim x As String
            ' A name spelled NOW in any case is emitted as written rather than converted.
            If Name.Value.ToUpper = "NOW" Then
                x = Name.Value
            Else
                x = Name.ToTargetLanguage
            End If
            sb.Append(x)
        End If

        Dim s As String = sb.ToString
        ' A doubled "()()" ending is collapsed. "int() x()()" has n=4 and becomes "int" plus
        ' Mid(s,6,4) = "int x()". Without "() ", "x()()" becomes "x()".
        If Right$("    " & s, 4) = "()()" Then
            Dim n As Integer = InStr(s, "() ")
            If n > 0 Then
                s = Left(s, n - 1) & Mid(s, n + 2, s.Length - n - 3)
            Else
                s = Left(s, s.Length - 2)
            End If
        End If

        ' A value made of a single XML token returns before the project check.
        If Value IsNot Nothing AndAlso Value.ContentsCount = 1 AndAlso Value(0).IsXMLToken Then Return s

        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            If Right$(s, 1) <> "+" Then
                If Line IsNot Nothing AndAlso Line.NextLogicalLine IsNot Nothing Then
                    Line.NextLogicalLine.IsXMLLine()
                End If
            End If
            Return s
        Else
            Return s
        End If

    End Function

End Class
