''' <summary>
''' Collects the user's name, organization, email and registration code, checks the code with
''' ValidateKey and, on success, writes the registration details into ApplicationSettings, saves
''' them and reports the event through Tracker. The OK button stays disabled until the code, with
''' dashes removed, is 25 characters long. The first activation also disables it and, on an already
''' registered install, fills in the stored details and locks the code box. On load, an expired
''' subscription prefills the contact fields from saved settings. A failed attempt stores the
''' entered code and is reported as an invalid attempt.
''' </summary>
Public NotInheritable Class frmEnterRegistrationCode

    Private hInterval As Integer = 1
    ''' <summary>
    ''' Lets the Activated handler run its setup only once, since Activated fires each time the form
    ''' regains focus.
    ''' </summary>
    Private _firstActivated As Boolean = True


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try

            ' Fields are checked in form order; the first empty one stops the click and gets
            ' focus, so the user fixes one field at a time.
            If txtName.Text.Trim = "" Then
                MsgBox("Please Enter Name", MsgBoxStyle.OkOnly, "Name Missing")
                txtName.Focus()
                Return
            End If

            If txtOrganizationName.Text.Trim = "" Then
                MsgBox("Please Enter Organization Name", MsgBoxStyle.OkOnly, "Organization Name Missing")
                txtOrganizationName.Focus()
                Return
            End If

            If txtEmail.Text.Trim = "" Then
                MsgBox("Please Enter Email Address", MsgBoxStyle.OkOnly, "Email Address Missing")
                txtEmail.Focus()
                Return
            End If

            If Trim(txtCode.Text).Length = 0 Then
                MsgBox("You Must Enter a Registration Code", MsgBoxStyle.OkOnly, "Missing Code")
                Return
            End If

            Dim style As String = ""
            Dim rt As String = ""
            Dim cd As Date

            MouseBusy()


            ' Whatever ValidateKey leaves in style, rt and cd is what gets stored in the settings
            ' below.
            Dim valid As Boolean = ValidateKey(txtCode.Text.ToUpper.Trim, style, rt, cd)

            MouseNormal()
            Dim message As String = ""

            If valid = False Then
                message = "Invalid Registration Code Entered"
            End If

            ' Only NEW-style codes get a type check. "U" codes dated before ModCommon.ReleaseDate
            ' are rejected, for example a code dated one day before the release. "R", "S" and any
            ' other type pass unchanged.
            If valid AndAlso style.ToUpper = "NEW" Then
                Select Case rt.ToUpper
                    Case "R"
                    Case "U"
                        If cd < ModCommon.ReleaseDate Then
                            valid = False
                            message = "Upgrade unlock code is for a previous release.  Please purchase new upgrade to receive a current unlock code."
                        End If
                    Case "S"
                    Case Else

                End Select

            End If


            If valid = True Then

                MouseBusy()


                ' All fields are assigned before SaveSettings, so one save writes the whole
                ' registration together with a reset subscription state.
                ApplicationSettings.Registered = True
                ApplicationSettings.RegistrationCode = txtCode.Text.Trim
                ApplicationSettings.Name = txtName.Text.Trim
                ApplicationSettings.OrganizationName = txtOrganizationName.Text.Trim
                ApplicationSettings.EmailAddress = txtEmail.Text.Trim
                ApplicationSettings.LastUsageReported = Now
                ApplicationSettings.RegistrationCodeStyle = style
                ApplicationSettings.RegistrationCodeType = rt
                ApplicationSettings.RegistrationCodeDate = cd
                ApplicationSettings.IsExpiredSubscription = False
                ApplicationSettings.SubscriptionLastCheckedDate = Now
                ApplicationSettings.SaveSettings()

                ' Tracker errors are swallowed so a tracking failure cannot undo or block a
                ' registration that has already been saved.
                Try
                    Tracker.WriteTrackerFiles(TrackerMode.Register, Nothing)
                Catch
                End Try

                MouseNormal()

                MsgBox("Program Successfully Unlocked", MsgBoxStyle.OkOnly, "Unlocked Sucessfully")
                ModCommon.IsTrialVersion = False
                Me.Close()

            Else

                ' The rejected code is kept in settings, without saving, before the invalid
                ' attempt is reported.
                ApplicationSettings.RegistrationCode = txtCode.Text.Trim
                Try
                    Tracker.WriteTrackerFiles(TrackerMode.InvalidRegistrationAttempt, Nothing)
                Catch
                End Try

                MouseNormal()
                MsgBox(message, MsgBoxStyle.Exclamation, "Invalid Key")

            End If

        Catch ex As Exception
            ' Restores the cursor, because the exception may be raised after MouseBusy.
            MouseNormal()
            MsgBox(ex.ToString)

        End Try

    End Sub

    Private Function PreviousInstallationExists() As Boolean

        ' Reports the Registered_310 setting unchanged.
        Return ApplicationSettings.Registered_310 'Make sure there is a valid old registration


    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Try
            ' Close runs in both branches, so the form closes even if restoring the cursor throws.
            MouseNormal()
            Me.Close()

        Catch
            Me.Close()
        End Try

    End Sub

    Private Sub llGetRegistrationCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGetRegistrationCode.LinkClicked

        BuyProgram()

    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click

        Try

            ' Shown modelessly, so the registration form stays usable while the license is open.
            Dim f As New frmLicense
            f.ViewMode()
            f.Show()


        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try

    End Sub

    Private Sub frmEnterRegistrationCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If ApplicationSettings.IsExpiredSubscription = True Then

            txtName.Text = ApplicationSettings.Name
            txtOrganizationName.Text = ApplicationSettings.OrganizationName
            txtEmail.Text = ApplicationSettings.EmailAddress

        End If

    End Sub

    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged

        ' Only the length is checked, not the characters. "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY" becomes
        ' 25 characters and enables OK, while 24 or 26 keep it disabled.
        If txtCode.Text.Trim.Replace("-", "").Length = 25 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If


    End Sub

    Private Sub frmEnterRegistrationCode_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        If _firstActivated = True Then

            _firstActivated = False

            btnOk.Enabled = False

            If ApplicationSettings.Registered = True Then

                btnOk.Enabled = False
                txtName.Text = ApplicationSettings.Name
                txtOrganizationName.Text = ApplicationSettings.OrganizationName
                txtEmail.Text = ApplicationSettings.EmailAddress
                ' Setting this text raises TextChanged; "Already Registered" is 18 characters, so
                ' OK stays disabled.
                txtCode.Text = "Already Registered"
                txtCode.Enabled = False

            End If

        End If

    End Sub
End Class
