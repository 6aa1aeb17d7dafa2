''' <summary>
''' Converts a #Region directive into C# "#region" followed by the region's label. As an aggregate
''' line it holds the lines inside the region, but it is not scanned for identifiers and gets no
''' brace after it. ContainsStandAloneAttributeLine reports whether any contained logical line is a
''' stand-alone attribute line.
''' </summary>
Public NotInheritable Class RegionLine
    Inherits AggregateLogicalLine

#Region "Constructors"
    Public Sub New()

    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
    End Function

    Public Overrides Function IsRegionLine() As Boolean
        Return True
    End Function

    Public Function ContainsStandAloneAttributeLine() As Boolean
        For Each ll As LogicalLine In AllLogicalLines.Contents
            If ll.IsStandAloneAttributeLine() Then Return True
        Next
        Return False
    End Function

    Protected Overrides Function Parse() As Boolean
        ' A label token is required, so "#Region" on its own fails parsing.
        If Me.LogicalTokenCount < 2 Then Return False
        ' The second token's raw value is kept as the label, without conversion.
        RegionString = Me.SecondLogicalToken.Value
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#region " & RegionString
    End Function
#End Region

#Region "Properties"
    Public Property RegionString As String

    ''' <summary>
    ''' #region is a directive, not a block, so no opening brace follows it.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
End Class
