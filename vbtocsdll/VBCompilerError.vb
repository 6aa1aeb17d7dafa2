Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Base for compiler errors reported against converted VB files. It links each error to the logical
''' line it came from and stores it in the database. By default an error is not reported, not
''' ignored and causes no recompile, and its fix does nothing.
''' </summary>
Public MustInherit Class VBCompilerError
    Inherits CompilerErrorAbstract

#Region "Members"
    ' VBCompilerError typically reports line nbr in context of original file
    ' (before translating to vbclassic)
    ' VBCompilerError also remembers LogicalLine it applies to, so the VBCompilerError
    ' can be displayed with the logical line
#End Region

#Region "New"
    Protected Sub New()

        ' do nothing, overriden by subclasses

    End Sub

    Protected Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)

        ' LogicalLine and LineText stay unset when the error has no line number or no VB file.
        If ce.Line > 0 AndAlso Not Me.VBFile Is Nothing Then

            Dim CSLine As Integer 'cs line nbr
            Dim vbline As Integer
            ' Scan the line map for an entry whose mapped value equals the reported line.
            For Each CSLine In Me.VBFile.OriginalLineNbr.Keys
                vbline = CInt(Me.VBFile.OriginalLineNbr(CSLine))
                If vbline = ce.Line Then
                    For Each LogicalLine As LogicalLine In Me.VBFile.AllLogicalLines.Contents
                        If LogicalLine.OriginalLineNumber = vbline Then
                            m_LogicalLine = LogicalLine
                            m_LineText = LogicalLine.Text
                            ' The first logical line with that original number wins.
                            Exit Sub
                        End If
                    Next
                    ' A map entry matched but no logical line did, so stop searching and leave
                    ' LogicalLine unset.
                    Exit For
                End If
            Next

        End If

    End Sub
#End Region

#Region "Methods"
    Public Overridable Function ShouldReport() As Boolean
        'Subclasses can override

        Return False 'default

    End Function

    Public Overridable Function ShouldRecompile() As Boolean
        'Subclasses can override

        Return False 'default

    End Function

    Public Overridable Sub FixCompilerError()
        'Fix the compiler error - assume CompilerError has info

        '   Subclasses should override

    End Sub
#End Region

#Region "Properties"
    Private m_LogicalLine As LogicalLine
    Public Overrides Function LogicalLine() As LogicalLine

        LogicalLine = m_LogicalLine

    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        'overriden in SubClasses

        Return False 'default
    End Function

#End Region

#Region "Functions"

    Protected Function InApplicationDesignerVBFile() As Boolean

        ' NOTE that logic should be same as in ApplicationDesignerProjectItem.CSFullName() for converting the Application.Designer.vb file

        Dim arrFolders() As String = Split(CompilerError.FileName, "\")
        ' Only the last backslash-separated segment is compared, so the folder does not matter.
        If arrFolders(UBound(arrFolders)) = "Application.Designer.vb" Then
            InApplicationDesignerVBFile = True
        Else
            InApplicationDesignerVBFile = False
        End If

    End Function

    Private Shared _DataTable As DataTable
    Private Shared _SqlBulkCopy As SqlBulkCopy
    Private Shared Property DataTable As DataTable
        '   DataTable for bulk insert.  Each row represents a VBCompilerError  
        Get

            ' Created once and shared by all instances. Column names must match the destination
            ' table, because the bulk copy maps columns by name.
            If _DataTable Is Nothing Then
                '   First time only - create table and table mapping
                _DataTable = New DataTable("VBCompilerError")
                With _DataTable
                    .Columns.Add("ProjectId", GetType(Integer))
                    .Columns.Add("FileId", GetType(Integer))
                    .Columns.Add("Column", GetType(Integer))
                    .Columns.Add("ErrorNumber", GetType(String))
                    .Columns.Add("ErrorText", GetType(String))
                    .Columns.Add("FileName", GetType(String))
                    .Columns.Add("IsWarning", GetType(Boolean))
                    .Columns.Add("LineNbr", GetType(Integer))
                    .Columns.Add("LineText", GetType(String))
                End With

            End If

            Return _DataTable

        End Get
        Set(value As DataTable)
            _DataTable = value
        End Set
    End Property

    Public Shared Sub ClearDataTableRows()
        'Each row in datatable represents one inserted row
        'After bulk copy is complete we should clear

        If ApplicationSettings.IsSqlServer Then

            ' Only the SQL Server path queues rows in this table; other stores insert each error
            ' immediately.
            DataTable.Rows.Clear()

        End If

    End Sub

    Public Shared Sub DoBulkInsert()
        '   Perform bulk insert and close statements
        Try

            If ApplicationSettings.IsSqlServer Then

                If _SqlBulkCopy Is Nothing Then

                    _SqlBulkCopy = New SqlBulkCopy(ModOleDb.BulkCopyConnection)

                    '   we will likely insert more than one set of rows for one VBFile (because one VBFile
                    '   can have many logical lines one of which we are inserting), so don't 
                    '   use NotifyAfter. 
                    _SqlBulkCopy.DestinationTableName = "VBCompilerError"   '   set up destination and column mappings for datatable (these map col order, so order cols in table must correspond to datatable below or provide column mapping)
                    ' Mappings are built once, from the columns present at the first bulk insert.
                    For Each DataColumn As DataColumn In DataTable.Columns
                        _SqlBulkCopy.ColumnMappings.Add(DataColumn.ColumnName, DataColumn.ColumnName)
                    Next

                End If

                ' Rows stay in the table after writing, so call ClearDataTableRows afterwards or
                ' the next call writes them again.
                _SqlBulkCopy.WriteToServer(DataTable)

            End If

        Catch ex As Exception
            ' Failures are handled here and not rethrown, so the caller carries on.
            HandleException(ex)

        End Try

    End Sub
    Public Overrides Sub Insert()
        Try

            ' 0 stands for an unknown project or file.
            Dim ProjectId As Integer = 0
            Dim FileId As Integer = 0

            If Not Project Is Nothing Then ProjectId = Project.Id
            If Not VBFile Is Nothing Then FileId = VBFile.Id

            If ApplicationSettings.IsSqlServer Then

                ' This only queues the row; nothing reaches the database until DoBulkInsert.
                Dim DataRow As DataRow = DataTable.NewRow

                DataRow("ProjectId") = ProjectId
                DataRow("FileId") = FileId
                DataRow("Column") = CompilerError.Column
                DataRow("ErrorNumber") = CompilerError.ErrorNumber
                DataRow("ErrorText") = CompilerError.ErrorText
                DataRow("FileName") = CompilerError.FileName
                DataRow("IsWarning") = CompilerError.IsWarning
                DataRow("LineNbr") = CompilerError.Line
                DataRow("LineText") = LineText()

                DataTable.Rows.Add(DataRow)


            Else

                InsertVBCompilerError(ProjectId, FileId, CompilerError.Column, CompilerError.ErrorNumber, CompilerError.ErrorText,
                                      CompilerError.FileName, CompilerError.IsWarning, CompilerError.Line, LineText())

            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Public Sub SaveToLogicalLine()

        If Not Me.LogicalLine Is Nothing Then

            ' The list is created on first use.
            If Me.LogicalLine.VBCompilerErrors Is Nothing Then
                Me.LogicalLine.VBCompilerErrors = New ArrayList
            End If

            Me.LogicalLine.VBCompilerErrors.Add(Me)

        End If

    End Sub

#End Region

End Class
