' Handles C# error CS0433. FixLine turns off interop references, sets the compiler to force a
' recompile and clears the project's compiler parameters, then records the three quoted type names
' from the error text. ForceFix always returns True.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS0433
    Inherits CSharpCompilerError
    Public Sub New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public TypeName1 As String
    Public TypeName2 As String
    Public TypeName3 As String

    Public Overrides Function FixLine() As String
        LanguageCompilerAbstract.AddInteropReferences = False
        TargetLanguageCompiler.ForceRecompile = True
        Project.Compiler.CompilerParameters = Nothing

        ' Splitting on apostrophes leaves the quoted names at odd indexes; for example "The type
        ' 'A' exists in both 'B' and 'C'" gives A, B and C at indexes 1, 3 and 5.
        Dim TextSplit() As String = Split(ErrorText, "'")
        TypeName1 = TextSplit(1)
        TypeName2 = TextSplit(3)
        TypeName3 = TextSplit(5)
        Fixed = True
        Return MyBase.FixLine
    End Function


    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0433"
    End Function
End Class
