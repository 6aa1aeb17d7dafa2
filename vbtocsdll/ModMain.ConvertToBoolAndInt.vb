''' <summary>
''' Forwards an expression string and its optional source type to ConvertToType, fixing the target
''' as boolean or int.
''' </summary>
Public Module ModMain
    Public Function ConvertToBool(exp As String, Optional fromType As String = "") As String
        Return ConvertToType(exp, TargetBooleanType, fromType)
    End Function

    Public Function ConvertToInt(exp As String, Optional fromType As String = "") As String
        Return ConvertToType(exp, "int", fromType)
    End Function
End Module
