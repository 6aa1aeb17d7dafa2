''' <summary>
''' Holds the C# settings for the conversion as public module-level fields, which any code can read
''' or reassign: project-file names, file extension, keyword spellings, compiler options and the
''' project type GUID. ApplicationDataPath is the only computed member. It returns the per-user
''' local application data folder from Windows Forms with a trailing backslash appended, so a file
''' name can be concatenated directly.
''' </summary>
Public Module ModCSharp

    Public TargetLanguageProjectSuffix As String = ""
    Public Function ApplicationDataPath() As String
        Return System.Windows.Forms.Application.LocalUserAppDataPath & "\"
    End Function

    Public TargetLanguageNameInProjectFile As String = "CSHARP"
    Public TargetLanguageName As String = "C#"
    Public TargetLanguageFileExtension As String = "cs"
    Public TargetLanguageDirectory As String = "CS"

    Public CompilerErrorPrefix As String = "CS"
    Public TargetObjectClass As String = "object"
    Public TargetByteType As String = "byte"
    Public TargetStringType As String = "string"
    Public TargetBooleanType As String = "bool"
    Public TargetMeKeyword As String = "this"
    Public TargetMyBaseKeyword As String = "base"
    ''' <summary>
    ''' MyClass has no C# counterpart, so it maps to "this", just like Me.
    ''' </summary>
    Public TargetMyClassKeyword As String = "this"
    Public TargetCatchWithNoArguments As String = "catch"
    Public TargetByRef As String = "ref"
    Public TargetIs As String = "is"
    Public TargetEquals As String = "=="
    Public TargetTreatWarningsAsErrors As Boolean = True 'default is true
    Public TargetTreatWarningsAsErrorsAssemblyTest As Boolean = True  'Change Assemblytest when this changes

    Public TargetTreatWarningsAsErrors2005 As Boolean = False
    ''' <summary>
    ''' A complete namespace holding a class with an empty static Main, so this text compiles on its
    ''' own as a C# program.
    ''' </summary>
    Public TargetSampleCode As String = "namespace nnnnn9999 { public class Modmmmm9999 { static public void Main() {} } }"

    Public TargetExceptionClass As String = "Exception"
    Public TargetCByteFunction As String = "Byte.Parse"
    Public TargetOverridableKeyword As String = "virtual"
    Public TargetOverridesKeyword As String = "override"
    ''' <summary>
    ''' C# uses the same keyword "sealed" for a class that cannot be inherited and for a member that
    ''' cannot be overridden, so both settings match.
    ''' </summary>
    Public TargetNotInheritableKeyword As String = "sealed"
    Public TargetNotOverridableKeyword As String = "sealed"
    Public TargetConstKeyword As String = "const"

    Public TargetLocalConstKeyword As String = "const"
    ''' <summary>
    ''' Suffix for decimal literals; for example, 1.5 becomes 1.5M.
    ''' </summary>
    Public TargetDecimalModifier As String = "M"
    Public TargetEnumKeyword As String = "enum"
    Public TargetSpecialChar As String = "@"
    Public TargetStructureKeyword As String = "struct"

    'Param Array
    Public TargetParamArrayKeyword As String = "params"

    'External Methods and Class Methods
    Public TargetExternalKeyword As String = "extern"
    ''' <summary>
    ''' C# external methods declared through DllImport must also be static, so both keywords are
    ''' emitted together.
    ''' </summary>
    Public TargetExternalMethodKeyword As String = "static extern"
    Public TargetExternalMethodDllImportPrefix As String = "[DllImport("
    Public TargetExternalMethodDllImportClosing As String = "]"

    Public TargetUseVSCompiler As Boolean = False

    Public TargetCLSCompliantAttribute As String = "[CLSCompliant(false)]"

    Public ConvertIIFFunctionDefault As Boolean = True

    Public TARGET_PROJECT_TYPE_GUID As String = "FAE04EC0-301F-11D3-BF4B-00C04F79EFBC" 'C#
End Module
