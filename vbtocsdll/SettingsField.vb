''' <summary>
''' Numbers settings with explicit values, so neither line order nor region decides them: the
''' appLicensing region mixes 2 and 3 with 31 to 37, and StringReplacements (89) follows
''' ScriptVersion (90). Values 1 to 119 are used except 20 and 50 to 55, and no member is 0, so an
''' unassigned SettingsField matches nothing. The _311 and _312 groups repeat the nine appLicensing
''' names in the same order at 1000 to 1008 and 1009 to 1017. Visual Basic accepts duplicate enum
''' values silently, so a new setting must take an unused number, such as 120.
''' </summary>
Public Enum SettingsField
#Region "sourceConversion"



    DevEnvPath = 1

    ConvertIsNothing = 4

    ConvertChrFunction = 5

    ConvertLenFunction = 6

    ConvertUCaseFunction = 7

    ConvertLCaseFunction = 8

    ConvertLeftFunction = 9

    ConvertRightFunction = 10

    ConvertRTrimFunction = 11

    ConvertLTrimFunction = 12

    ConvertTrimFunction = 13

    ConvertMidFunction = 14

    ConvertReplaceFunction = 15

    ConvertSplitFunction = 16

    ConvertJoinFunction = 17

    ConvertMsgBoxFunction = 18

    PromptIfAlreadyConverted = 19

    AfterConvertingAction = 21

    ConvertUBoundFunction = 22

    ConvertLBoundFunction = 23

    ConvertIIFFunction = 24

    WithPropertyTempVar = 25

    WithMethodTempVar = 26

    WithVariableTempVar = 27

    WithUnknownTempVar = 28

    ConvertToPlusPlus = 29

    ConvertToMinusMinus = 30

#End Region

#Region "appLicensing"

    LicenseAgreed = 2

    Registered = 3

    Name = 31

    OrganizationName = 32

    EmailAddress = 33

    RegistrationCode = 34

    LastUsageReported = 35

    InstallationDate = 36

    LatestUsage = 37

#End Region

#Region "appLicensing_311"

    LicenseAgreed_311 = 1000

    Registered_311 = 1001

    Name_311 = 1002

    OrganizationName_311 = 1003

    EmailAddress_311 = 1004

    RegistrationCode_311 = 1005

    LastUsageReported_311 = 1006

    InstallationDate_311 = 1007

    LatestUsage_311 = 1008

#End Region

#Region "appLicensing_312"

    LicenseAgreed_312 = 1009

    Registered_312 = 1010

    Name_312 = 1011

    OrganizationName_312 = 1012

    EmailAddress_312 = 1013

    RegistrationCode_312 = 1014

    LastUsageReported_312 = 1015

    InstallationDate_312 = 1016

    LatestUsage_312 = 1017

#End Region

#Region "advancedConversion"

    CreateTempVarForRef = 38

    CommentOutDeadCode = 39

    CumulativeVBLines = 40

    ChangeByRefToByVal = 41

    PutNonStaticInitializersIntoConstructors = 42

    VBCrLfConversion = 43

    SupressMissingXmlComments = 44

    FileErrorAction = 45

    CumulativeCSLines = 46

    ConvertInStrFunction = 47

    PromptIfVisualStudioNotFound = 48

    NbrParallelProcesses = 49


#End Region

#Region "astyleFormatting"

    IndentCaseContents = 56

    IndentOpeningClosingBraces = 57

    IndentLabels = 58

    BracesInControlBlocks = 59

    OpeningBraceOnNewLineForTypes = 60

    OpeningBraceOnNewLineForMethods = 61

    OpeningBraceOnNewLineForControlBlocks = 62

    ElseOnNewLine = 63

    CatchOnNewLine = 64

    FinallyOnNewLine = 65

    CodeLayout = 66

    MinProblemSeverity = 67

    MinNoteSeverity = 68

    WarnConvertingHighSeverityProblems = 69

    WarnOpenCSharpProjectWithErrors = 70

    AfterCheckingForProblemsAction = 71

    ProjectAlreadyConvertedAction = 72

    IndentationChar = 73

    IndentationLength = 74

    IndentBlockContents = 75

    VbScriptText = 76

    CsScriptText = 77

    IndentCaseLabels = 78

#End Region

#Region "dbConversion"

    DatabaseLocation = 79

    ClientPathToExecutable = 80

    ClientCopyExecutablesIfChanged = 81

    IsSqlServer = 82

#End Region

#Region "targetFolderSettings"

    DefaultTargetFolder = 83

    ShowProjectConversionOptionsScreen = 84

    ConvertLinkedFilesToNonLinked = 85

    LinkedFileTargetFolder = 86

#End Region

#Region "scriptProcessing"
    ScriptFixCompilerErrors = 87

    ScriptIsAspNet = 88

    ScriptVersion = 90

    StringReplacements = 89
#End Region

#Region "targetBuildSettings"
    AlwaysInitializeVariables = 91

    DetectUnitializedVariables = 92

    RespondToCS0165 = 93


    FixCompilerErrors = 94

    CompilerPasses = 95
#End Region

#Region "diagnosticsSettings"
    LogTargetTypes = 96

    FileEncoding = 97

    DetectBom = 98
#End Region

    IsSqlServerLocal = 99

    UseDynamicKeyword = 100

    HonorVBLineContinuations = 101

    UseOriginalConvertedLineIfError = 102


    ExcludeAssemblyTesting = 103

    ConvertFormatCurrencyFunction = 104

#Region "registration key items"
    RegistrationCodeStyle = 105
    RegistrationCodeType = 106
    RegistrationCodeDate = 107
    IsExpiredSubscription = 108
    SubscriptionLastCheckedDate = 109
#End Region

    LogDiagnostics = 110
    DiagnosticsBaseFileName = 111

    ReferenceEquals = 112

    UseRoslyn = 113

    ConvertToShortCircuitBoolean = 114

    CompileMethod = 115

    UseTermCache = 116

    UseIrtCache = 117

    UseLogicalLineCache = 118

    ''' <summary>
    ''' Registration of an earlier installation (release 3.10), read by the registration form.
    ''' </summary>
    Registered_310 = 119

End Enum
