''' <summary>
''' Enums and column indexes the forms of the desktop program share.
''' </summary>
Public Module modGlobals

    ' Column positions in the rows of ModDatabase.GetProblemData (and the project's problems xml,
    ' written by the engine with the same select list).
    Public Const ColIx_Problems__ProblemId As Integer = 0
    Public Const ColIx_Problems__Severity As Integer = 2
    Public Const ColIx_Problems__Name As Integer = 3
    Public Const ColIx_Problems__LineNbr_VB As Integer = 5
    Public Const ColIx_Problems__LineText_VB As Integer = 6
    Public Const ColIx_Problems__AlertMessage As Integer = 7
    Public Const ColIx_Problems__VBModule As Integer = 8
    Public Const ColIx_Problems__vbcommonid As Integer = 9

    ' Column positions in the rows of ModDatabase.GetNotesData.
    Public Const ColIx_Notes__NoteId As Integer = 0
    Public Const ColIx_Notes__Severity As Integer = 1
    Public Const ColIx_Notes__Name As Integer = 2
    Public Const ColIx_Notes__LineNbr_CS As Integer = 4
    Public Const ColIx_Notes__LineText_CS As Integer = 5
    Public Const ColIx_Notes__LineNbr_VB As Integer = 6
    Public Const ColIx_Notes__LineText_VB As Integer = 7
    Public Const ColIx_Notes__AlertMessage As Integer = 8
    Public Const ColIx_Notes__VbFilename As Integer = 9
    Public Const ColIx_Notes__vbcmnid As Integer = 10

    ' Column positions in the rows of ModDatabase.GetErrorsData.
    Public Const ColIx_Errors__ErrorId As Integer = 0
    Public Const ColIx_Errors__Name As Integer = 2
    Public Const ColIx_Errors__AlertMessage As Integer = 4
    Public Const ColIx_Errors__LineNbr_CS As Integer = 5
    Public Const ColIx_Errors__LineText_CS As Integer = 6
    Public Const ColIx_Errors__LineNbr_VB As Integer = 7
    Public Const ColIx_Errors__LineText_VB As Integer = 8
    Public Const ColIx_Errors__VbFilename As Integer = 9
    Public Const ColIx_Errors__vbcmnid As Integer = 10

    ''' <summary>
    ''' The Visual Studio version stored for a project.
    ''' </summary>
    Public Function VisualStudioVersion(ByVal projectId As Integer) As VisualStudioVersionEnum
        Dim nameWithoutDirectory As String = ""
        Dim vsVersion As String = ""
        GetProjectNameVersion(projectId, nameWithoutDirectory, vsVersion)
        Return VisualStudioVersionFromString(vsVersion)
    End Function

    ''' <summary>
    ''' The part after the last backslash: "C:\src\App\App.vbproj" gives "App.vbproj".
    ''' </summary>
    Public Function FileNameWithoutDirectory(ByVal fileName As String) As String
        Return fileName.Substring(fileName.LastIndexOf("\"c) + 1)
    End Function

    ''' <summary>
    ''' The name of this computer, as the tables of a multi-computer conversion name it
    ''' (MccMachine.Machine, MccAssignedProject.Machine).
    ''' </summary>
    Public ReadOnly Property Computer As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    ''' <summary>
    ''' Runs a query on the program's connection; each "?" in sql takes the next of values.
    ''' </summary>
    Public Function ExecSqlWithValuesReturnDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Using cmd As IDbCommand = CommandWithValues(sql, values)
            Dim dt As New DataTable
            Using reader As IDataReader = cmd.ExecuteReader()
                dt.Load(reader)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Runs an INSERT, UPDATE or DELETE on the program's connection; each "?" in sql takes the
    ''' next of values.
    ''' </summary>
    Public Sub ExecSqlWithValues(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As IDbCommand = CommandWithValues(sql, values)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function CommandWithValues(ByVal sql As String, ByVal values() As Object) As IDbCommand
        Dim cmd As IDbCommand = ModOleDb.Con.CreateCommand()
        cmd.CommandText = sql
        For Each v As Object In values
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.Value = If(v, DBNull.Value)
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

End Module

''' <summary>
''' The list frmProjectConversionResults shows first.
''' </summary>
Public Enum InitialView
    Files
    Problems
    Notes
    Errors
End Enum

''' <summary>
''' The choice made on frmAlreadyConverted.
''' </summary>
Public Enum ActionList
    ConvertAgain
    DontConvert
    ShowPrevious
End Enum

''' <summary>
''' The button pressed on frmFilterColumn.
''' </summary>
Public Enum FilterActionEnum
    OK
    Cancel
    DeleteFilter
End Enum

Public Enum ProjectReportType
    ByProjectName
    ByProjectStatus
    ByLinesOfCode
    ByNbrProblems
    ByNbrNotes
    ByNbrErrors
    ByConversionTime
End Enum

Public Enum GroupProblemsReportType
    ByProjectName
    BySeverity
    ByType
End Enum

Public Enum GroupNotesReportType
    ByProjectName
    BySeverity
    ByType
End Enum

Public Enum GroupErrorsReportType
    ByProjectName
    ByErrorCode
    BySeverity
End Enum

Public Enum GroupAllIssuesReportType
    ByProjectName
    BySeverity
End Enum
