''' <summary>
''' One entry of a project file's ProjectTypeGuids element, such as
''' "{60DC8134-EBA5-43B8-BCC9-BB4BC16C2548}", with the kind of project it marks.
''' </summary>
Public NotInheritable Class ProjectTypeGuid

    ''' <summary>
    ''' Each constant is kept upper-case and in braces, the same form the constructor produces, so
    ''' the plain equality tests below can match it.
    ''' </summary>
    Private Const GUID_WPF As String = "{60DC8134-EBA5-43B8-BCC9-BB4BC16C2548}"
    Private Const GUID_SILVERLIGHT As String = "{A1591282-1198-4647-A2B1-27E5FF5F6F3B}"
    Private Const GUID_SMART_DEVICE_CS As String = "{4D628B5B-2FBC-4AA6-8C16-197242AEB884}"
    Private Const GUID_SMART_DEVICE_VB As String = "{68B1623D-7FB9-47D8-8664-7ECEA3297D4F}"
    Private Const GUID_WINDOWS_STORE As String = "{BC8A1FFA-BEE3-4634-8014-F334798102B3}"
    Private Const GUID_UWP As String = "{A5A43C5B-DE2A-4C0C-9213-0A381AF9435A}"
    Private Const GUID_VB As String = "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"
    Private Const GUID_CS As String = "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}"
    Private Const GUID_WEB_APPLICATION As String = "{349C5851-65DF-11DA-9384-00065B846F21}"
    Private Const GUID_WEB_SITE As String = "{E24C65DC-7377-472B-9ABA-BC803B73C61A}"
    Private Const GUID_TEST As String = "{3AC096D0-A1C2-E12C-1390-A8335801FDAB}"
    Private Const GUID_WORKFLOW_VB As String = "{D59BE175-2ED0-4C54-BE3D-CDAA9F3214C8}"
    Private Const GUID_MVC3 As String = "{E53F8FEA-EAE0-44A6-8774-FFD645390401}"
    Private Const GUID_MVC4 As String = "{E3E379DF-F4C6-4180-9B81-6769533ABE47}"
    Private Const GUID_PORTABLE As String = "{786C830F-07A1-408B-BD7F-6EE04809D6DB}"
    Private Const GUID_WINDOWS_PHONE_VB As String = "{DB03555F-0C8B-43BE-9FF9-57896B3C5E56}"

    ''' <summary>
    ''' Only the constructor normalizes this value, so text assigned to the field directly is
    ''' compared exactly as given.
    ''' </summary>
    Public Guid As String

    ''' <summary>
    ''' A Nothing argument throws at Trim. For example, " abc-1 " becomes "ABC-1", and then
    ''' "{ABC-1}" because it has no leading brace.
    ''' </summary>
    Public Sub New(ByVal guidString As String)
        ' Kept upper-cased and trimmed, with braces, so the comparisons below are exact.
        Guid = guidString.Trim().ToUpper()
        ' Only the first character is checked, so input that already starts with "{" is kept as it
        ' is, even without a closing brace.
        If Guid <> "" AndAlso Left(Guid, 1) <> "{" Then Guid = "{" & Guid & "}"
    End Sub

    Public Function IsWPF() As Boolean
        Return Guid = GUID_WPF
    End Function

    Public Function IsWindows() As Boolean
        Return Guid = GUID_WPF
    End Function

    Public Function IsSilverlight() As Boolean
        Return Guid = GUID_SILVERLIGHT
    End Function

    ''' <summary>
    ''' Either of the two smart-device constants gives True, and Description gives both of them the
    ''' same label.
    ''' </summary>
    Public Function IsSmartDevice() As Boolean
        Return Guid = GUID_SMART_DEVICE_CS OrElse Guid = GUID_SMART_DEVICE_VB
    End Function

    Public Function IsMetro() As Boolean
        Return Guid = GUID_WINDOWS_STORE
    End Function

    Public Function IsUWP() As Boolean
        Return Guid = GUID_UWP
    End Function

    ''' <summary>
    ''' Each known constant maps to a readable label, and the two MVC constants share one. An
    ''' unknown value falls through to Case Else and returns the normalized text, so "xyz" gives
    ''' "{XYZ}".
    ''' </summary>
    Public Function Description() As String
        Select Case Guid
            Case GUID_WPF : Return "WPF"
            Case GUID_SILVERLIGHT : Return "Silverlight"
            Case GUID_SMART_DEVICE_CS, GUID_SMART_DEVICE_VB : Return "Smart Device"
            Case GUID_WINDOWS_STORE : Return "Windows Store"
            Case GUID_UWP : Return "Universal Windows"
            Case GUID_VB : Return "Visual Basic"
            Case GUID_CS : Return "C#"
            Case GUID_WEB_APPLICATION : Return "Web Application"
            Case GUID_WEB_SITE : Return "Web Site"
            Case GUID_TEST : Return "Test"
            Case GUID_WORKFLOW_VB : Return "Workflow"
            Case GUID_MVC3, GUID_MVC4 : Return "ASP.NET MVC"
            Case GUID_PORTABLE : Return "Portable Class Library"
            Case GUID_WINDOWS_PHONE_VB : Return "Windows Phone"
            Case Else : Return Guid
        End Select
    End Function

    ''' <summary>
    ''' Returns the normalized GUID text, not the label from Description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Guid
    End Function

End Class
