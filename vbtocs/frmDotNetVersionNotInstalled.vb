''' <summary>
''' Dialog telling the user which .NET Framework versions a project conversion needs but lacks, with
''' one download link per version. The list constructor serves a batch of projects; the other takes
''' one version plus a project file path for a single-project message. Both fill MissingVersions
''' before the form loads. On Load, every link is hidden, then only those matching MissingVersions
''' are shown, and the form is sized around flpMain. Each link click passes its fixed address to
''' OpenWebPage.
''' </summary>
Public Class frmDotNetVersionNotInstalled
    ''' <summary>
    ''' Created non-null so the single-version constructor can call Add; the list constructor
    ''' replaces it with the caller's list instead.
    ''' </summary>
    Private MissingVersions As New List(Of ModCommon.VisualStudioVersionEnum)

    Private Const DotNet1Url As String = "http://www.microsoft.com/downloads/en/details.aspx?FamilyId=262D25E3-F589-4842-8157-034D1E7CF3A3&displaylang=en"
    Private Const DotNet2Url As String = "http://www.microsoft.com/downloads/en/details.aspx?familyid=0856EACB-4362-4B0D-8EDD-AAB15C5E04F5&displaylang=en"
    Private Const DotNet2x64Url As String = "http://www.microsoft.com/en-us/download/details.aspx?id=6523"
    Private Const DotNet3Url As String = "http://www.microsoft.com/downloads/en/details.aspx?FamilyId=333325fd-ae52-4e35-b531-508d977d32a6&displaylang=en"
    Private Const DotNet4Url As String = "http://www.microsoft.com/downloads/en/details.aspx?FamilyID=0a391abd-25c1-4fc0-919f-b21f31ab88b7"
    Private Const DotNet45Url As String = "http://www.microsoft.com/en-us/download/details.aspx?id=30653"

    Public Sub New(ByVal versions As List(Of ModCommon.VisualStudioVersionEnum))

        ' This call is required by the designer.
        InitializeComponent()

        ' An empty list leaves every link hidden; Nothing would make the For Each in Load throw.
        MissingVersions = versions

        Me.Text = ".Net Framework Versions Missing"
        lblMessage.Text = "This project list cannot be converted because all necessary versions of the .Net Framework are not installed.  Please download and install using the links below, then retry the conversions."
        ' Height is whatever FindLabelHeight reports for the text, plus 10 pixels of padding.
        lblMessage.Height = FindLabelHeight(lblMessage) + 10

    End Sub

    Public Sub New(ByVal version As VisualStudioVersionEnum, projectFile As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MissingVersions.Add(version)

        ' Only the file name appears in the message, not its directory.
        Dim filename As String = System.IO.Path.GetFileName(projectFile)

        Me.Text = ".Net Framework Missing"
        lblMessage.Text = String.Format("{0} cannot be converted because the appropriate version of the .Net Framework isn't installed on this computer.  Please download and install using the link below, then retry the conversion.", filename)
        lblMessage.Height = FindLabelHeight(lblMessage) + 10

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub llDotNet1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet1.LinkClicked

        OpenWebPage(DotNet1Url)

    End Sub

    Private Sub llDotNet2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet2.LinkClicked

        OpenWebPage(DotNet2Url)

    End Sub

    Private Sub llDotNet3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet3.LinkClicked

        OpenWebPage(DotNet3Url)

    End Sub

    Private Sub llDotNet4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet4.LinkClicked

        OpenWebPage(DotNet4Url)

    End Sub

    Private Sub frmDotNetVersionNotInstalled_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Hiding everything first means only versions listed in MissingVersions end up visible;
        ' duplicate entries just set the same flag twice.
        llDotNet1.Visible = False
        llDotNet2.Visible = False
        llDotNet2_64bit.Visible = False
        llDotNet3.Visible = False
        llDotNet4.Visible = False
        llDotNet45.Visible = False

        For Each version As VisualStudioVersionEnum In MissingVersions
            Select Case version
                Case VisualStudioVersionEnum.VS2003
                    llDotNet1.Visible = True
                Case VisualStudioVersionEnum.VS2005
                    ' VS2005 is the only case that picks a link by platform, choosing between the
                    ' 32-bit and 64-bit downloads.
                    If Is32BitWindows() Then
                        llDotNet2.Visible = True
                    Else
                        llDotNet2_64bit.Visible = True
                    End If
                Case VisualStudioVersionEnum.VS2008
                    llDotNet3.Visible = True
                Case VisualStudioVersionEnum.VS2010
                    llDotNet4.Visible = True
                Case VisualStudioVersionEnum.VS2012
                    llDotNet45.Visible = True
            End Select
        Next version

        Dim graphic As Graphics = lblMessage.CreateGraphics

        ' Leaves a gap of 1.5 line heights of the label font below flpMain; if "X" measures 16
        ' pixels, the gap is 24.
        btnClose.Top = flpMain.Top + flpMain.Height + 1.5 * graphic.MeasureString("X", lblMessage.Font).Height
        ' Me.Height minus ClientSize.Height adds the border and title bar, so the client area ends
        ' the same 1.5 lines below the button.
        Me.Height = btnClose.Top + btnClose.Height + (Me.Height - ClientSize.Height) + 1.5 * graphic.MeasureString("X", lblMessage.Font).Height
        graphic.Dispose()
        Me.Width = flpMain.Width + flpMain.Left + (Me.Width - ClientSize.Width)
        ' Centers the button horizontally within the client area.
        btnClose.Left = (ClientRectangle.Width - btnClose.Width) / 2

    End Sub

    Private Sub llDontNet45_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet45.LinkClicked

        OpenWebPage(DotNet45Url)

    End Sub

    Private Sub llDotNet2_64bit_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDotNet2_64bit.LinkClicked

        OpenWebPage(DotNet2x64Url)

    End Sub

End Class
