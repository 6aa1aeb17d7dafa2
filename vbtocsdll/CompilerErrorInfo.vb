''' <summary>
''' A snapshot of one compiler error, the VB line it maps to, and the fixes already made on its
''' target line.
''' </summary>
Public NotInheritable Class CompilerErrorInfo
    Inherits VBConverterObject

    Private m_CompilerError As System.CodeDom.Compiler.CompilerError
    Private m_Fixed As Boolean
    Private m_FixMethod As ModFixMethod.FixMethod
    Private m_VBText As String
    Private m_TargetTextBefore As String
    Private m_TargetTextAfter As String
    Private m_VBLineNbr As Integer
    Private m_PreviousCompilerErrorInfo As ArrayList
    Private m_NbrUsedLines As Integer
    Private m_NbrAvailableLines As Integer

    Public Overloads Property NbrUsedLines() As Integer
        Get
            Return m_NbrUsedLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrUsedLines = Value
        End Set
    End Property
    Public Overloads Property NbrAvailableLines() As Integer
        Get
            Return m_NbrAvailableLines
        End Get
        Set(ByVal Value As Integer)
            m_NbrAvailableLines = Value
        End Set
    End Property
    ''' <summary>
    ''' Populates first, then overwrites the before and after text with the fix's own values.
    ''' Reversing these steps would lose the fix text.
    ''' </summary>
    Public Sub New(ByVal compilerErrorFix As CompilerErrorFix)
        Dim ceff As CompilerErrorFix
        ceff = compilerErrorFix

        PopulateFromCompilerError(ceff.CompilerError)
        TargetTextAfter = ceff.TextAfter
        TargetTextBefore = ceff.TextBefore
        NbrAvailableLines = ceff.NbrAvailableLines
        NbrUsedLines = ceff.NbrUsedLines
        ceff = Nothing
    End Sub
    ''' <summary>
    ''' Also snapshots every fix already recorded on the target line. An exception is only written
    ''' to the console. If population fails, PreviousCompilerErrorInfo stays Nothing.
    ''' </summary>
    Public Sub New(ByVal compilerError As CSharpCompilerError)

        Try
            PopulateFromCompilerError(compilerError)
            PreviousCompilerErrorInfo = New ArrayList
            Dim ceff As CompilerErrorFix
            For Each ceff In compilerError.TargetLine.Fixes.Contents
                PreviousCompilerErrorInfo.Add(New CompilerErrorInfo(ceff))
            Next

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

    End Sub
    Private Sub PopulateFromCompilerError(ByVal sourceError As CSharpCompilerError)
        Dim compilerErrorCS As CSharpCompilerError

        compilerErrorCS = sourceError
        CompilerError = compilerErrorCS.CompilerError
        Fixed = compilerErrorCS.Fixed
        FixMethod = compilerErrorCS.FixMethod
        Try
            VBText = compilerErrorCS.TargetLine.LogicalLine.Text.Trim
            VBLineNbr = compilerErrorCS.TargetLine.LogicalLine.LineNumber
        Catch
            VBText = ""
            VBLineNbr = 0
        End Try
        Try
            TargetTextBefore = compilerErrorCS.TargetLine.Text
        Catch
            TargetTextBefore = ""
        End Try
        ' The after-text starts equal to the before-text. Only the constructor that takes a fix
        ' sets them apart.
        TargetTextAfter = TargetTextBefore
        compilerErrorCS = Nothing
    End Sub
    Public Property CompilerError() As System.CodeDom.Compiler.CompilerError
        Get
            Return m_CompilerError
        End Get
        Set(ByVal Value As System.CodeDom.Compiler.CompilerError)
            m_CompilerError = Value
        End Set
    End Property
    Public Property Fixed() As Boolean
        Get
            Return m_Fixed
        End Get
        Set(ByVal Value As Boolean)
            m_Fixed = Value
        End Set
    End Property
    Public Property FixMethod() As ModFixMethod.FixMethod
        Get
            Return m_FixMethod
        End Get
        Set(ByVal Value As ModFixMethod.FixMethod)
            m_FixMethod = Value
        End Set
    End Property
    Public Property VBText() As String
        Get
            Return m_VBText
        End Get
        Set(ByVal Value As String)
            m_VBText = Value
        End Set
    End Property
    Public Property TargetTextBefore() As String
        Get
            Return m_TargetTextBefore
        End Get
        Set(ByVal Value As String)
            m_TargetTextBefore = Value
        End Set
    End Property
    Public Property TargetTextAfter() As String
        Get
            Return m_TargetTextAfter
        End Get
        Set(ByVal Value As String)
            m_TargetTextAfter = Value
        End Set
    End Property
    Public Property VBLineNbr() As Integer
        Get
            Return m_VBLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VBLineNbr = Value
        End Set
    End Property
    Public Property PreviousCompilerErrorInfo() As ArrayList
        Get
            Return m_PreviousCompilerErrorInfo
        End Get
        Set(ByVal Value As ArrayList)
            m_PreviousCompilerErrorInfo = Value
        End Set
    End Property
End Class
