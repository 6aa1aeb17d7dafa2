' Serves as the base for a source line that owns a token collection and knows its file. Each
' constructor first calls InitializeTokens, which a subclass implements so that Tokens exists
' before it is touched, and then points the collection back at this line. The third constructor
' also fills the collection from the given tokens' CopyContents. Project and Namespaces reach up
' through File, so they need File to be set.
Option Strict Off

Public MustInherit Class LineAbstract
    Inherits VBConverterObject

    Protected m_tokens As LineTokenCollection

    Protected MustOverride Sub InitializeTokens()

    Protected Sub New()
        InitializeTokens()
        Tokens.Line = Me
    End Sub
    Protected Sub New(vbFile As VBFile)
        InitializeTokens()
        File = vbFile
        Tokens.Line = Me
    End Sub
    Protected Sub New(vbFile As VBFile, tokens As TokenCollection)
        InitializeTokens()
        File = vbFile
        With Me.Tokens
            .Contents = tokens.CopyContents
            .Line = Me
        End With
    End Sub

    Public MustOverride Property Tokens() As LineTokenCollection

    Public Function TokenCount() As Integer
        Return Tokens.ContentsCount
    End Function

    Private m_file As VBFile
    Public Property File() As VBFile
        Get
            Return m_file
        End Get
        Set(value As VBFile)
            m_file = value
        End Set
    End Property

    Public Function Project() As VBProjectFile
        Return File.Project
    End Function

    Public Function Namespaces() As NamespaceIndexedCollection
        Return Project.Namespaces
    End Function

    ''' <summary>
    ''' Selects tokens whose runtime type equals the given type exactly, so tokens of derived types
    ''' are left out, and it returns an empty collection when none match.
    ''' </summary>
    Public Overridable Default ReadOnly Property AllTokensOfType(type As Type) As TokenCollection
        Get
            Dim tc = New TokenCollection
            Dim x As Token
            For Each x In Tokens.Contents
                If x.GetType Is type Then
                    tc.Add(x)
                End If
            Next
            Return tc
        End Get
    End Property

End Class
