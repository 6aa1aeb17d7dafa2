''' <summary>
''' Base for compile errors that name a missing assembly. FixCompilerError reads the assembly name
''' from the error text. If the project has no reference by that name, it adds one flagged as
''' manually added and reconverts the project file. ShouldRecompile returns True so that the project
''' is compiled again after the fix.
''' </summary>
Public MustInherit Class VBCompilerErrorMissingAssembly
    Inherits VBCompilerError

#Region "New"

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)

    End Sub

#End Region

#Region "Methods"

    Public Overrides Sub FixCompilerError()
        'Fix the compiler error - assume CompilerError has info

        Try

            Dim AssemblyName As String = Me.AssemblyName()

            ' This check stops a repeated fix for the same assembly from adding a duplicate
            ' reference and reconverting again.
            If Not Project.References.ContainsAssemblyNamed(AssemblyName) Then

                Dim Reference As New AssemblyReference()
                Reference.AssemblyName = AssemblyName
                Reference.Name = Reference.AssemblyName
                Reference.ManuallyAdded = True
                Reference.Project = Project

                Project.References.Add(Reference)

                Project.ConvertProjectFile()    'Override default functionality

            End If

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try

    End Sub

    Private Function AssemblyName() As String

        Dim iPos As Integer = InStr(Me.ErrorText, "'")

        If iPos = 0 Then
            AssemblyName = ""
        Else

            ' Takes the first space-delimited word after the first quote and strips quotes and
            ' commas; for error text ending in 'System.Xml'. the word System.Xml'. becomes
            ' System.Xml. and then System.Xml once the trailing period is dropped.
            Dim retval As String = Split(Mid(Me.ErrorText, iPos + 1), " ")(0)
            retval = Replace(retval, "'", "")
            retval = Replace(retval, ",", "")
            If retval.Length > 0 Then
                If Right(retval, 1) = "." Then
                    retval = Left(retval, retval.Length - 1)
                End If
            End If

            AssemblyName = retval

        End If

    End Function

    Public Overrides Function ShouldRecompile() As Boolean
        'Subclasses can override

        Return True 'default

    End Function

#End Region

End Class
