Public Class frmRegUser

    'To keep track of the number of attempts the user makes entering reg code
    Dim nAttempts As Integer = 0

    Private Sub lnkWES_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWES.LinkClicked

        ' A failure to start the browser is reported to the user rather than allowed to escape the
        ' event handler.
        Try
            'Change the color of the link text by setting LinkVisited 
            'to True.
            lnkWES.LinkVisited = True
            'Call the Process.Start method to open the default browser 
            'with a URL:
            MyExec("http://www.SydeRa.example")

        Catch ex As Exception
            MessageBox.Show("Unable to open link that was clicked.")
        End Try
    End Sub

    ''' <summary>
    ''' This link opens the same site as lnkWES.
    ''' </summary>
    Private Sub lnlWES2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWES2.LinkClicked
        Try
            'Change the color of the link text by setting LinkVisited 
            'to True.
            lnkWES2.LinkVisited = True
            'Call the Process.Start method to open the default browser 
            'with a URL:
            MyExec("http://www.SydeRa.example")

        Catch ex As Exception
            MessageBox.Show("Unable to open link that was clicked.")
        End Try
    End Sub

    ''' <summary>
    ''' A mailto: target opens the default mail client instead of a browser.
    ''' </summary>
    Private Sub lnkEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        Try
            'Change the color of the link text by setting LinkVisited 
            'to True.
            lnkEmail.LinkVisited = True
            'Call the Process.Start method to open the default browser 
            'with a URL:
            MyExec("mailto:kmlconvreg@SydeRa.example")

        Catch ex As Exception
            MessageBox.Show("Unable to open link that was clicked.")
        End Try
    End Sub

    ''' <summary>
    ''' The stored registration decides the layout. btnRegCodeAgain sits almost exactly where
    ''' txtRegCode is, so only one of the two may be visible at a time.
    ''' </summary>
    Private Sub frmRegUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bValidRegInfo As Boolean = False
        Dim strUserID As String = ""

        'Default initialization for un-registered program
        Call GetRegInfo(bValidRegInfo, strUserID)

        If bValidRegInfo = False Then

            lblName.Text = "KML Feature Extractor"
            lblInfo.Text = "Register the program for additional features. Registering the program updates it to KML Feature Extractor Plus."

            lblUserID.Text = "User ID:"

            txtUserID.Enabled = True
            txtRegCode.Enabled = True
            txtRegCode.Visible = True

            txtUserID.Text = ""
            txtRegCode.Text = ""

            btnRegCodeAgain.Visible = False
            btnRegNow.Visible = True
        Else
            lblName.Text = "KML Feature Extractor Plus"
            lblInfo.Text = "Thank you for registering the program."


            ' The stored ID is shown read-only, and the code box is hidden because the stored code
            ' is never loaded into it.
            lblUserID.Text = "User ID (already registered):"
            txtUserID.Enabled = False
            txtRegCode.Enabled = False
            txtRegCode.Visible = False

            txtUserID.Text = strUserID
            btnRegCodeAgain.Visible = True
            btnRegNow.Visible = False

        End If


        ' This text replaces the designer placeholder on every load. Lines are broken with CR LF
        ' because a multiline TextBox needs both characters to start a new line.
        txtRegInfo.Text = "The freeware version of KML Feature Extractor is a very useful " & _
                "application. However, for those users who require additional features, " & _
                "the registered version will provide more benefits. Asides from having all " & _
                "the features of the freeware version, the registered version contains the following features: " & _
                vbCrLf & vbCrLf & _
        "1. Extract all polyline and point features in a KML file. " & _
        "(The freeware version is limited to two features of each type of feature)  " & vbCrLf & vbCrLf & _
        "2. Extract 3D features from KML/KMZ files (The freeware version is limited to only 2D)  " & vbCrLf & vbCrLf & _
        "3. Interpolate between points to make geodesic paths. (Freeware version is limited to straight connections) [Future feature]  " & vbCrLf & vbCrLf & _
        "4. Combine features of MultiGeometry into one feature. (Freeware version is limited to one feature per line segment) [Future feature]  " & vbCrLf & vbCrLf & _
        "5. Full technical support for 1 year after purchase.  " & vbCrLf & vbCrLf & _
        "6. Free updates/upgrades for 1 year after purchase.  " & vbCrLf & vbCrLf & _
        "Please visit the official website to purchase a registration code. " & _
                "There are various payment options such as credit card, check, money order, etc."


        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Entry is reopened without clearing txtUserID, so the stored ID stays as the starting value.
    ''' Both text boxes must be enabled and visible again before btnRegNow is useful.
    ''' </summary>
    Private Sub btnRegCodeAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegCodeAgain.Click

        btnRegCodeAgain.Visible = False

        lblUserID.Text = "User Id:"

        txtUserID.Enabled = True
        txtRegCode.Enabled = True
        txtRegCode.Visible = True

        btnRegNow.Visible = True

        If txtRegCode.Enabled = True Then
            txtRegCode.Focus()
        End If

        Me.Refresh()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The attempt is counted before the code is checked. The count belongs to this form instance
    ''' and is never reset in this class.
    ''' </summary>
    Private Sub btnRegNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegNow.Click

        Dim strRegCode As String

        Try
            'Increment number of attempts.
            nAttempts += 1

            'If the number of regcode attempts so far is >= 3 then
            'Exit the form so that the user can restart the program 
            'and start from the beginning.
            If nAttempts >= 3 Then
                Me.Close()
            End If

            ' The expected code is recomputed from whatever user ID is typed, so a different ID
            ' needs a different registration code.
            strRegCode = GenerateRegCode(txtUserID.Text)

            'If the registration code that was entered matches the user's code then
            If txtRegCode.Text = strRegCode Then

                'Save the user id, reg code, and date in the registry
                If SaveRegData(txtUserID.Text, txtRegCode.Text) Then

                    'Verify that no key information has been tampered with 
                    If Not QueryIsFullProgram() Then

                        'If it does not verify then set bProgIsFullVer to False
                        bProgIsFullVer = False

                        ' The save reported success but QueryIsFullProgram did not confirm it, so
                        ' the free edition stays in force and both fields are cleared for another
                        ' try.
                        MsgBox("There was a problem in saving your User Id and " & vbCrLf & _
                            "Registration Code." & vbCrLf & _
                            "Please try again and if still does not work then send an email to" & vbCrLf & _
                            "SydeRa Software.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                            "Invalid Entries")

                        txtUserID.Text = ""
                        txtRegCode.Text = ""
                        txtUserID.Focus()

                    Else

                        'Otherwise, set bProgIsFullVer to True
                        bProgIsFullVer = True

                        ' This is the only path that sets bProgIsFullVer to True. It needs a
                        ' matching code, a successful save and a confirming QueryIsFullProgram, in
                        ' that order.
                        MsgBox("Congratulations! The features of KML Feature Extractor Plus are now available" & _
                            vbCrLf & _
                            "for your use. It is recommended that you exit the program and" & vbCrLf & _
                            "restart it for all the features to be available." & _
                            vbCrLf & vbCrLf & _
                            "If you have any suggestions or comments feel free to send an email" & vbCrLf & _
                            "to SydeRa Software.", MsgBoxStyle.OkOnly + _
                            MsgBoxStyle.Information, "User Registration was Successful")

                        'Process the menu items according to the full program
                        SetProgTitle(True)

                        'Close this form
                        Me.Close()

                    End If

                Else
                    'Problem saving the user id and reg code in the registry
                    'so the program is still the freeware version
                    bProgIsFullVer = False

                    MsgBox("There was a problem in saving your User ID and " & vbCrLf & _
                        "Registration Code." & vbCrLf & _
                        "Please try again and if still does not work then send an email to" & vbCrLf & _
                        "SydeRa Software.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                        "Invalid Entries")

                    txtUserID.Text = ""
                    txtRegCode.Text = ""
                    txtUserID.Focus()
                End If

            Else

                'If the reg codes do not match then the program is still a freeware version
                bProgIsFullVer = False

                MsgBox("The combination of User ID and Registration Code is invalid." & _
                    vbCrLf & "Please try again. Don't forget that both " & _
                    "the User ID and the" & vbCrLf & "Registration Code are case sensitive.", _
                    MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Entries")

                ' Both fields are cleared after a mismatch, so the next attempt starts from empty
                ' input.
                txtUserID.Text = ""
                txtRegCode.Text = ""

                txtUserID.Focus()

            End If

        Catch ex As Exception

            ' Any exception while generating, saving or checking the code leaves the free edition
            ' in force and closes the dialog instead of allowing a retry.
            bProgIsFullVer = False

            MsgBox("An error has occurred while trying to register the program." & vbCrLf & _
                ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, Me.Text)

            Me.Close()

        End Try

    End Sub

    ''' <summary>
    ''' The purchase button opens the same site as the website links.
    ''' </summary>
    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        Try
            'Call the Process.Start method to open the default browser 
            'with a URL:
            mdlMisc.MyExec("http://www.SydeRa.example")

        Catch ex As Exception
            MessageBox.Show("Unable to open link that was clicked.")
        End Try
    End Sub
End Class
