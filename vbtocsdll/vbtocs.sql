-- Schema of the vbtocs database (SQLite). ModOleDb.CreateDatabase runs this script as one batch
-- when the database file does not exist yet; the SQL Server stand-in's catalog is made from it
-- too. Ids of the lookup tables equal the values of the ModCommon / ModConversionNoteType enums.

CREATE TABLE ProjectStatus (Id INTEGER PRIMARY KEY, Description TEXT, ImageIndex INT);
CREATE TABLE ProblemSeverity (Id INTEGER PRIMARY KEY, Description TEXT, ImageIndex INT, WarningMessage TEXT, WarningTitle TEXT);
CREATE TABLE ProblemType (Id INTEGER PRIMARY KEY AUTOINCREMENT, ShortDescription TEXT, LongDescription TEXT, ProblemSeverityId INT);
CREATE TABLE ConversionNoteSeverity (Id INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE ConversionNoteType (Id INTEGER PRIMARY KEY AUTOINCREMENT, ShortDescription TEXT, LongDescription TEXT, ConversionNoteSeverityId INT, CompilerErrorTypeId INT);
CREATE TABLE CompilerErrorSeverity (Id INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE CompilerErrorType (Id INTEGER PRIMARY KEY AUTOINCREMENT, ErrorCode TEXT, IsWarning BIT DEFAULT 0, ErrorMessage TEXT, URL TEXT, WarningLevel INT DEFAULT 0, CompilerErrorSeverityId INT DEFAULT 2);

CREATE TABLE Project (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, NameWithoutDirectory TEXT, VSVersion TEXT,
    ProjectStatusId INT DEFAULT 1, TargetFileName TEXT, TargetDirectory TEXT, TargetProjectName TEXT, OverrideTargetFolder BIT DEFAULT 0,
    ElapsedTime DOUBLE DEFAULT 0, LastConvertedDate DATETIME, VBLinesOfCode INT DEFAULT 0, CSLinesOfCode INT DEFAULT 0, CSLinesInError INT DEFAULT 0,
    Notes INT DEFAULT 0, Problems INT DEFAULT 0, Errors INT DEFAULT 0, PctAccurate DOUBLE DEFAULT 0, FinalPassNbr INT DEFAULT 0, Comment TEXT,
    CreatedDate DATETIME DEFAULT CURRENT_TIMESTAMP);
CREATE INDEX ixProjectName ON Project (Name);
CREATE TABLE ProjectGroup (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT);
CREATE TABLE ProjectGroupProject (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProjectGroupId INT, ProjectId INT);
CREATE TABLE ProjectGroupWeb (Id INTEGER PRIMARY KEY AUTOINCREMENT);
CREATE TABLE [File] (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, NameWithoutDirectory TEXT, [Action] TEXT, TargetFileName TEXT,
    VBLinesOfCode INT DEFAULT 0, CSLinesOfCode INT DEFAULT 0, CSLinesInError INT DEFAULT 0, Notes INT DEFAULT 0, Problems INT DEFAULT 0,
    Errors INT DEFAULT 0, PctAccurate DOUBLE DEFAULT 0);
CREATE INDEX ixFileName ON [File] (Name);
CREATE TABLE ProjectFile (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProjectId INT, FileId INT);

CREATE TABLE Problem (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProjectId INT, ProblemTypeId INT, FileId INT, LineNumber INT, Line TEXT,
    LongDescription TEXT, Worked BIT DEFAULT 0);
CREATE INDEX ixProblemProject ON Problem (ProjectId);
CREATE TABLE ConversionNote (Id INTEGER PRIMARY KEY AUTOINCREMENT, ConversionNoteTypeId INT, FileId INT, ProjectId INT, LineNbr INT,
    BeforeLineText TEXT, AfterLineText TEXT, VBLineNbr INT, VBLineText TEXT, Worked BIT DEFAULT 0);
CREATE INDEX ixConversionNoteProject ON ConversionNote (ProjectId);
CREATE TABLE CompilerError (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProjectId INT, FileId INT, CompilerErrorTypeId INT, PassNbr INT, [Column] INT,
    ErrorNumber TEXT, ErrorText TEXT, FileName TEXT, IsWarning BIT DEFAULT 0, LineNbr INT, VBLineNbr INT, VBLineText TEXT, BeforeLineText TEXT,
    AfterLineText TEXT, NbrUsedLines INT, NbrAvailableLines INT, FixMethod INT, Worked BIT DEFAULT 0);
CREATE INDEX ixCompilerErrorProject ON CompilerError (ProjectId);
CREATE TABLE VBCompilerError (Id INTEGER PRIMARY KEY AUTOINCREMENT, ProjectId INT, FileId INT, [Column] INT, ErrorNumber TEXT, ErrorText TEXT,
    FileName TEXT, IsWarning BIT DEFAULT 0, LineNbr INT, LineText TEXT);
CREATE INDEX ixVBCompilerErrorProject ON VBCompilerError (ProjectId);

CREATE TABLE Assembly (Id INTEGER PRIMARY KEY AUTOINCREMENT, AssemblyName TEXT, ExtensionMethods INT);
CREATE TABLE AssembliesWithoutExtensionMethods (FullName TEXT);
CREATE TABLE SideBySideCode (Id INTEGER PRIMARY KEY AUTOINCREMENT, VBLineNbr INT, VBLineText TEXT, CSLineNbr INT, CSLineText TEXT);
CREATE TABLE LineCrossRef (Id INTEGER PRIMARY KEY AUTOINCREMENT, VBFileName TEXT, LineCrossRef TEXT);

-- Conversion on several computers (SQL Server mode)
CREATE TABLE MccMachine (Machine TEXT PRIMARY KEY, NbrProcesses INT, UserName TEXT, Password TEXT, Enabled BIT);
CREATE TABLE MccRun (MccRunId INTEGER PRIMARY KEY AUTOINCREMENT, NbrProjects INT, Status TEXT, StartTime DATETIME);
CREATE TABLE MccProject (MccRunId INT, ProjectId INT, VSVersion TEXT, Status TEXT, Machine TEXT);
CREATE TABLE MccAssignedProject (ProjectId INT, MccRunId INT, Machine TEXT, ProcessId INT);
CREATE TABLE MccProcess (ProcessId INT, Machine TEXT);
CREATE TABLE MccResults (Machine TEXT, Converting INT, Successful INT, Errors INT, CantConvert INT, Total INT, ResultsOrder INT);
CREATE TABLE MccException (MccRunId INT, ProjectId INT, Message TEXT, ExceptionDate DATETIME);

-- Report views
CREATE VIEW vProjects AS
    SELECT p.*, p.NameWithoutDirectory AS ProjectNameWithoutDirectory, ps.Description AS ProjectStatus
    FROM Project p LEFT JOIN ProjectStatus ps ON ps.Id = p.ProjectStatusId;
CREATE VIEW vProblems AS
    SELECT pr.Id, pr.ProjectId, pr.FileId, p.NameWithoutDirectory AS ProjectNameWithoutDirectory, ps.Description AS Severity,
        f.NameWithoutDirectory AS [File], pt.ShortDescription AS Problem, pr.LongDescription AS Description, pr.LineNumber AS Line,
        pr.Line AS [Line Text], pt.ProblemSeverityId, pr.Worked
    FROM Problem pr INNER JOIN ProblemType pt ON pt.Id = pr.ProblemTypeId INNER JOIN ProblemSeverity ps ON ps.Id = pt.ProblemSeverityId
        LEFT JOIN [File] f ON f.Id = pr.FileId LEFT JOIN Project p ON p.Id = pr.ProjectId;
CREATE VIEW vCompilerErrors AS
    SELECT c.Id, c.ProjectId, c.FileId, c.FileName AS [File], ct.ErrorCode AS [Error Nbr], c.ErrorText AS [Error Message], c.VBLineNbr,
        c.VBLineText, c.LineNbr AS [C# Line Nbr], c.BeforeLineText AS [C# Line Text], cs.Description AS Severity, c.PassNbr, c.FixMethod
    FROM CompilerError c INNER JOIN Project p ON p.Id = c.ProjectId AND p.FinalPassNbr = c.PassNbr
        LEFT JOIN CompilerErrorType ct ON ct.Id = c.CompilerErrorTypeId LEFT JOIN CompilerErrorSeverity cs ON cs.Id = ct.CompilerErrorSeverityId;

-- Lookup rows (ids = enum values)
INSERT INTO ProjectStatus (Id, Description, ImageIndex) VALUES
    (1, 'Not Converted Yet', 0), (2, 'Can''t Convert', 1), (3, 'Converted Successfully', 2), (4, 'Converted With Errors', 3),
    (5, 'Trial Limit Exceeded', 4), (6, 'Can''t Convert', 5);
INSERT INTO ProblemSeverity (Id, Description, ImageIndex, WarningMessage, WarningTitle) VALUES
    (1, 'Critical', 5, 'Critical problems were found. The project can''t be converted until they are fixed.', 'Critical Problems Found'),
    (2, 'High', 5, 'High severity problems were found. Review them before converting.', 'High Severity Problems Found'),
    (3, 'Medium', 6, 'Medium severity problems were found.', 'Medium Severity Problems Found'),
    (4, 'Low', 7, 'Low severity problems were found.', 'Low Severity Problems Found');
INSERT INTO ConversionNoteSeverity (Id, Description) VALUES (1, 'Critical'), (2, 'High'), (3, 'Medium'), (4, 'Low');
INSERT INTO CompilerErrorSeverity (Id, Description) VALUES (1, 'Critical'), (2, 'High'), (3, 'Medium'), (4, 'Low');
INSERT INTO ProblemType (Id, ShortDescription, LongDescription, ProblemSeverityId) VALUES
    (1, 'Complex Conditional ElseIf', 'An ElseIf condition is too complex to convert reliably. Check the converted condition.', 3),
    (2, 'Complex Conditional If', 'An If condition is too complex to convert reliably. Check the converted condition.', 3),
    (3, 'Function Name Assignment', 'A value is assigned to the function name instead of being returned. A temporary variable is used in C#.', 4),
    (4, 'Invalid Project File', 'The project file can''t be read.', 1),
    (5, 'Missing Assembly', 'The assembly #NAME# referenced by the project can''t be found.', 2),
    (6, 'No VB Files in Project', 'The project contains no VB files to convert.', 1),
    (7, 'On Error Resume Next', 'On Error Resume Next has no C# equivalent; each statement is wrapped separately.', 2),
    (8, 'Parameterized Property', 'C# has no parameterized properties other than indexers; get and set methods are generated.', 3),
    (9, 'Project File Not Found', 'The project file can''t be found.', 1),
    (10, 'Project Option Explicit Off', 'Option Explicit is off in project #NAME#. Undeclared variables must be declared before converting.', 2),
    (11, 'Project Option Strict Off', 'Option Strict is off in project #NAME#. Late-bound and implicit conversions may need casts in C#.', 3),
    (12, 'Property Name Assignment', 'A value is assigned to the property name inside its Get. A temporary variable is used in C#.', 4),
    (13, 'Qualified Nested Namespace', 'A nested namespace is referred to by its qualified name.', 4),
    (14, 'Resume Next', 'Resume Next has no C# equivalent.', 2),
    (15, 'Untyped Argument', 'An argument is declared without a type; it is converted as object.', 3),
    (16, 'Untyped Constant', 'A constant is declared without a type; its type is taken from its value.', 4),
    (17, 'Untyped Function', 'A function is declared without a return type; it is converted as returning object.', 3),
    (18, 'Untyped Property', 'A property is declared without a type; it is converted as object.', 3),
    (19, 'Untyped Using Variable', 'A Using variable is declared without a type.', 4),
    (20, 'Untyped Variable', 'A variable is declared without a type; it is converted as object.', 3);
INSERT INTO CompilerErrorType (Id, ErrorCode, IsWarning, CompilerErrorSeverityId) VALUES
    (1, 'CS0027', 0, 2),
    (2, 'CS0029', 0, 2),
    (3, 'CS0161', 0, 2),
    (4, 'CS0162', 1, 4),
    (5, 'CS0163', 0, 2),
    (6, 'CS0164', 1, 4),
    (7, 'CS0165', 0, 2),
    (8, 'CS0168', 1, 4),
    (9, 'CS0171', 0, 2),
    (10, 'CS0176', 0, 2),
    (11, 'CS0188', 0, 2),
    (12, 'CS0245', 0, 2);
INSERT INTO ConversionNoteType (Id, ShortDescription, LongDescription, ConversionNoteSeverityId, CompilerErrorTypeId) VALUES
    (7, 'Missing assembly reference added for base class', 'Missing assembly reference added for base class.', 4, NULL),
    (8, 'Missing assembly reference added for type', 'Missing assembly reference added for type.', 4, NULL),
    (9, 'Type converted for operator', 'Type converted for operator.', 4, NULL),
    (10, 'This removed', 'This removed.', 4, 1),
    (11, 'Type explicitly converted', 'Type explicitly converted.', 4, 2),
    (12, 'Forced type conversion', 'Forced type conversion.', 3, NULL),
    (13, 'Changed type visibility', 'Changed type visibility.', 4, NULL),
    (14, 'Changed field type visibility', 'Changed field type visibility.', 4, NULL),
    (15, 'Changed property type visibility', 'Changed property type visibility.', 4, NULL),
    (16, 'Negative value enclosed in parenthesis', 'Negative value enclosed in parenthesis.', 4, NULL),
    (17, 'Duplicate definition deleted', 'Duplicate definition deleted.', 4, NULL),
    (18, 'Ambiguous reference - best guess taken', 'Ambiguous reference - best guess taken.', 3, NULL),
    (19, 'Duplicate using directive deleted', 'Duplicate using directive deleted.', 4, NULL),
    (20, 'Invalid modifier removed', 'Invalid modifier removed.', 4, NULL),
    (21, 'New added', 'New added.', 4, NULL),
    (22, 'New removed', 'New removed.', 4, NULL),
    (23, 'Override added', 'Override added.', 4, NULL),
    (24, 'Ambiguous call best guess taken', 'Ambiguous call best guess taken.', 3, NULL),
    (25, 'Local variable definition deleted', 'Local variable definition deleted.', 4, NULL),
    (26, 'Const keyword removed', 'Const keyword removed.', 4, NULL),
    (28, 'Using directive referring to class commented out', 'Using directive referring to class commented out.', 4, NULL),
    (29, 'Forced conversion to integer', 'Forced conversion to integer.', 3, NULL),
    (30, 'Case block commented out', 'Case block commented out.', 3, NULL),
    (31, 'Catch block commented out', 'Catch block commented out.', 3, NULL),
    (32, 'Return inserted', 'Return inserted.', 4, 3),
    (33, 'Unreachable code commented out', 'Unreachable code commented out.', 4, 4),
    (34, 'Break inserted', 'Break inserted.', 4, 5),
    (35, 'Unreferenced label commented out', 'Unreferenced label commented out.', 4, 6),
    (36, 'Local variable assigned default value', 'Local variable assigned default value.', 4, 7),
    (37, 'Unreferenced variable commented out', 'Unreferenced variable commented out.', 4, 8),
    (38, 'Unused private field commented out', 'Unused private field commented out.', 4, NULL),
    (39, 'Instance reference changed to static', 'Instance reference changed to static.', 4, 10),
    (40, 'Struct changed to class', 'Struct changed to class.', 4, 11),
    (41, 'Assignment commented out', 'Assignment commented out.', 3, NULL),
    (42, 'Unchecked syntax used', 'Unchecked syntax used.', 4, NULL),
    (43, 'Destuctor call commented out', 'Destuctor call commented out.', 4, 12),
    (44, 'Term qualified with deleted using name', 'Term qualified with deleted using name.', 4, NULL),
    (45, 'Finalize call commented out', 'Finalize call commented out.', 4, NULL),
    (46, 'Left side casted', 'Left side casted.', 4, NULL),
    (47, 'Right side casted', 'Right side casted.', 4, NULL),
    (48, 'Expression changed to reference type', 'Expression changed to reference type.', 4, NULL),
    (49, 'Attribute removed', 'Attribute removed.', 4, NULL),
    (50, 'New protected member changed to public', 'New protected member changed to public.', 4, NULL),
    (51, 'Field assigned default value', 'Field assigned default value.', 4, NULL),
    (52, 'Attribute modifier changed', 'Attribute modifier changed.', 4, NULL),
    (53, 'Override of GetHashCode added', 'Override of GetHashCode added.', 4, NULL),
    (54, 'In attribute added', 'In attribute added.', 4, NULL),
    (55, 'Suffix added to double literal', 'Suffix added to double literal.', 4, NULL),
    (56, 'Argument explicitly converted', 'Argument explicitly converted.', 4, NULL),
    (57, 'Case added', 'Case added.', 4, NULL),
    (58, 'Invoke removed', 'Invoke removed.', 4, NULL),
    (59, 'CLSCompliant false added to argument type', 'CLSCompliant false added to argument type.', 4, NULL),
    (60, 'CLSCompliant false added to return type', 'CLSCompliant false added to return type.', 4, NULL),
    (61, 'CLSCompliant false added to variable type', 'CLSCompliant false added to variable type.', 4, NULL),
    (62, 'CLSCompliant false added to property type', 'CLSCompliant false added to property type.', 4, NULL),
    (63, 'CLSCompliant false added to base type', 'CLSCompliant false added to base type.', 4, NULL),
    (64, 'Unused private field changed to protected', 'Unused private field changed to protected.', 4, NULL),
    (65, 'Temp variable created for ref or out argument', 'Temp variable created for ref or out argument.', 4, NULL),
    (67, 'Duplicate empty catch block commented out', 'Duplicate empty catch block commented out.', 4, NULL),
    (69, 'Interface implementation method name changed', 'Interface implementation method name changed.', 4, NULL),
    (70, 'Non static class initializer commented out', 'Non static class initializer commented out.', 3, NULL),
    (71, 'Duplicate member in class', 'Duplicate member in class.', 4, NULL),
    (72, 'Foreach assignment commented out', 'Foreach assignment commented out.', 3, NULL),
    (73, 'Changed return type visibility', 'Changed return type visibility.', 4, NULL),
    (74, 'On Error Goto Too Complex', 'On Error Goto Too Complex.', 2, NULL),
    (75, 'Late Binding', 'Late Binding.', 3, NULL),
    (76, 'Optional Variable Assignment Moved', 'Optional Variable Assignment Moved.', 4, NULL),
    (77, 'Duplicate Parameter Renamed', 'Duplicate Parameter Renamed.', 4, NULL),
    (78, 'Struct changed to class 2', 'Struct changed to class 2.', 4, 9),
    (79, 'Label Outside Scope Of GoTo', 'Label Outside Scope Of GoTo.', 3, NULL);
