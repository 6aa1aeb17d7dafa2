Option Strict On
Option Explicit On

''' <summary>
''' Application-scoped settings of the desktop program, read through My.Settings: the sample C#
''' frmOptions shows for each choice of local variable initialization.
''' </summary>
<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
Partial Friend NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()), Settings)

    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Configuration.DefaultSettingValueAttribute(
        "private int CountCustomers(List<Customer> customers)" & vbCrLf &
        "{" & vbCrLf &
        "    int count = 0;" & vbCrLf &
        "    string lastName = null;" & vbCrLf &
        "    Customer current = null;" & vbCrLf &
        "    foreach (Customer c in customers)" & vbCrLf &
        "    {" & vbCrLf &
        "        current = c;" & vbCrLf &
        "        lastName = c.Name;" & vbCrLf &
        "        count += 1;" & vbCrLf &
        "    }" & vbCrLf &
        "    return count;" & vbCrLf &
        "}")>
    Public ReadOnly Property CsVariableInitAlways() As String
        Get
            Return CType(Me("CsVariableInitAlways"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Configuration.DefaultSettingValueAttribute(
        "private int CountCustomers(List<Customer> customers)" & vbCrLf &
        "{" & vbCrLf &
        "    int count = 0;" & vbCrLf &
        "    string lastName;" & vbCrLf &
        "    Customer current;" & vbCrLf &
        "    foreach (Customer c in customers)" & vbCrLf &
        "    {" & vbCrLf &
        "        current = c;" & vbCrLf &
        "        lastName = c.Name;" & vbCrLf &
        "        count += 1;" & vbCrLf &
        "    }" & vbCrLf &
        "    return count;" & vbCrLf &
        "}")>
    Public ReadOnly Property CsVariableInitWhenNecessary() As String
        Get
            Return CType(Me("CsVariableInitWhenNecessary"), String)
        End Get
    End Property
End Class
