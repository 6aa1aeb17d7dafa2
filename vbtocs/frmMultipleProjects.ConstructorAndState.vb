' Builds the multiple-projects form and holds its state: compiler results keyed by string, list
' view items keyed by integer, and two filter value lists, each paired with an on/off flag.
Imports System.Management
Imports System.Collections.Generic
Imports System.ComponentModel

Partial Public Class frmMultipleProjects
    Inherits System.windows.Forms.form

#Region "Declarations"

    Private CompilerResults As New Dictionary(Of String, String)


#End Region
#Region "Private Methods"

#End Region

#Region "Class Declarations"

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private ListViewItems As New Dictionary(Of Integer, ListViewItem)
#End Region

    Public ConversionStatusValues As New List(Of String)
    ''' <summary>
    ''' Both filter flags start False, whatever their value lists hold.
    ''' </summary>
    Public ConversionStatusFilterActive As Boolean = False

    Public VSVersionValues As New List(Of String)
    Public VSVersionFilterActive As Boolean = False

    Private _firstActivated As Boolean = True
End Class
