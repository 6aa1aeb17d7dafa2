Imports System.Runtime.InteropServices

''' <summary>
''' Entry points of the native classifier library, all called with the C calling convention.
''' </summary>
Module ModCDll
    ''' <summary>
    ''' The DLL is located through the normal search on first call. A missing file raises
    ''' DllNotFoundException at that call, not at startup.
    ''' </summary>
    Private Const DLLName As String = "cdll.dll"

    '*************************************************************************************
    ' PURPOSE: Classifies the given target line.
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function ClassifyTargetLine(ByVal Line As String, ByVal NextLine As String, ByVal NextLine2 As String) As Int32
    End Function

    '*************************************************************************************
    ' PURPOSE: Classifies the given token in the C sharp file.
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function ClassifyToken(ByVal Token As String) As Int32
    End Function


    '*************************************************************************************
    ' PURPOSE: Classifies the given logical line based on the token types of its tokens.
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function ClassifyLogicalLine(ByVal TokenTypes As TokenTypes(), ByVal ParentType As LineTypes, ByVal NbrTokenTypes As Integer, ByVal lineText As String) As LineTypes
    End Function


    '*************************************************************************************
    ' PURPOSE: Sets the value indicating if Visual Studio 2003 backward compatibilty is required.
    ' PARAMETERS: Value - Enum number - YES = VS 2003 backward compatible, NO = not backward compatible.
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub SetIsVS2003(ByVal Value As Integer)
    End Sub

    '*************************************************************************************
    ' PURPOSE: Sets the value that turns InEnum off.
    ' NOTES: Should be called any time the ClassifyLogicalLine routine is called and the
    '        previous line was from an enum declaration and the current line is not an enum
    '        member line.
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub SetInEnumOff()
    End Sub

    ''' <summary>
    ''' The native function must return a 4-byte BOOL, because a Boolean return is marshaled that
    ''' way by default.
    ''' </summary>
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function IntegerMatch(ByVal term As String) As Boolean
    End Function

    ''' <summary>
    ''' Same rule as above: the native side must return a 4-byte BOOL.
    ''' </summary>
    <DllImport(DLLName, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function IsCSharpIdentifier(ByVal str As String) As Boolean
    End Function

End Module
