' A dialog for a project that has already been converted: each button stores the user's choice in
' the shared Action field and closes the form. On load, if the saved setting asks for an automatic
' action, that action is taken and the form closes without waiting for the user. Changing the
' combo box saves the chosen behaviour back to the settings.
Option Explicit On
Option Strict On

Imports vbtocs.modVbtocs

Public Class frmAlreadyConverted

    ''' <summary>
    ''' Being Shared, Action keeps its last value after the form closes and is not reset when a new
    ''' instance opens.
    ''' </summary>
    Public Shared Action As ActionList = ActionList.DontConvert
    ''' <summary>
    ''' Guards the combo box handler, so setting the text during Load does not save the settings.
    ''' </summary>
    Dim Loading As Boolean

    Private Sub btnConvertAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertAgain.Click
        ConvertAgain()
    End Sub

    Private Sub ConvertAgain()
        Action = ActionList.ConvertAgain
        Me.Close()
    End Sub

    Private Sub btnDontConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontConvert.Click
        Action = ActionList.DontConvert
        Me.Close()
    End Sub

    Private Sub btnShowPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPrevious.Click
        ShowPreviousResults()
    End Sub

    Private Sub ShowPreviousResults()
        Action = ActionList.ShowPrevious
        Me.Close()
    End Sub

    Private Sub frmAlreadyConverted_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Loading = True
        tlpMessage.Width = flpButtons.Width
        LoadComboBox(cboProjectAlreadyConverted, ApplicationSettings.ProjectAlreadyConvertedActionStrings)
        cboProjectAlreadyConverted.Items(0) = "Always show this screen"
        Dim strVal As String = ApplicationSettings.ProjectAlreadyConvertedActionString
        If strVal = "Prompt" OrElse strVal = "Prompt how to proceed" Then
            cboProjectAlreadyConverted.Text = "Always show this screen"
        Else
            cboProjectAlreadyConverted.Text = strVal
        End If

        ' Both automatic cases call Close from inside Load.
        Select Case ApplicationSettings.ProjectAlreadyConvertedAction
            Case ProjectAlreadyConvertedActionType.Automatically_convert_again
                ConvertAgain()
            Case ProjectAlreadyConvertedActionType.Automatically_show_previous_conversion_results
                ShowPreviousResults()
            Case ProjectAlreadyConvertedActionType.Prompt_how_to_proceed
                'do not convert again or show previous results, so show this form prompting the user
        End Select

        Loading = False
        SizeControls()
        MouseNormal()
    End Sub

    Private Sub SizeControls()
        tlpMessage.Height = FindLabelHeight(lblMessage) + 20
        ' Sizes the form to the preferred height of flpMain after the message panel has grown to
        ' fit the label.
        Me.Height = flpMain.GetPreferredSize(flpMain.Size).Height
    End Sub

    Private Sub cboProjectAlreadyConverted_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjectAlreadyConverted.SelectedIndexChanged
        Try

            If Loading = True Then Exit Sub

            Dim ComboValue As String = cboProjectAlreadyConverted.Text
            If ComboValue = "Always show this screen" Then
                ComboValue = "Prompt how to proceed"
            End If

            ApplicationSettings.ProjectAlreadyConvertedActionString = ComboValue
            ApplicationSettings.SaveSettings()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
