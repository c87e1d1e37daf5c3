''' <summary>
''' Checks a remote XML manifest for a newer release of the application and lets the user start a
''' download of it. The check handler loads the manifest and picks an App entry by title, or by id
''' if the title finds nothing. It copies that entry's fields into the form's private strings and
''' compares the web version with the running one. The download handler reads sDownloadURL, which
''' only a completed check fills, and it can be clicked only after the check enables it. A failure
''' in either handler shows a message box and reveals a link label as a manual fallback.
''' </summary>
Public Class frmUpdate

    Private sName As String
    Private sWebVer As String
    Private sDownloadURL As String
    Private sNews As String

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnChek4Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChek4Update.Click
        Dim blnUpdate As Boolean
        Dim nodeCount As Integer
        Dim strCurrent As String
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Shrink the form to its smaller height and clear earlier results, so that a repeated
            ' check starts from the same state as the first one.
            Me.Height = 158
            btnChek4Update.Enabled = False
            btnDownload.Enabled = False
            lnkWES.Visible = False
            txtInfo.Text = ""

            'load the xml file from the web
            Dim doc As New Xml.XmlDocument
            ' With no resolver, Load does not fetch external resources such as DTDs that the
            ' downloaded document refers to.
            doc.XmlResolver = Nothing
            doc.Load("https://www.sydera.example/files/AppUpdate.xml")

            'get just the node
            Dim nodes As Xml.XmlNodeList

            'try to retrieve the VERSION info by the app title
            nodes = doc.SelectNodes("/Apps/App[@title='KMLFeatureExtractor']")
            nodeCount = nodes.Count()
            ' A title match is preferred. The id lookup runs only when the title query returns no
            ' nodes.
            If nodeCount <= 0 Then
                'if we cannot get the apptitle, then try the appID
                nodes = doc.SelectNodes("/Apps/App[@id=1]")
                nodeCount = nodes.Count()
                If nodeCount <= 0 Then
                    ' Err.Raise throws an exception, so control jumps straight to the Catch block,
                    ' which shows ex.Message to the user.
                    Err.Raise(vbObjectError + 500, , "Could not locate the proper AppTitle or AppId")
                End If
            End If
            ' If several entries match, only the first in document order is used.
            Dim appNode As Xml.XmlNode = nodes.Item(0)

            'parse all of the nodes

            Dim node As Xml.XmlNode
            node = appNode.SelectSingleNode("Name")
            If node Is Nothing Then
                sName = ""
            Else
                sName = node.InnerText.Trim
            End If

            'Get the version from the web
            node = appNode.SelectSingleNode("LatestVersion")
            If node Is Nothing Then
                sWebVer = ""
            Else
                sWebVer = node.InnerText.Trim
            End If
            ' Only the version is required. A missing Name, DownloadURL or News leaves an empty
            ' string and the check carries on.
            If sWebVer = "" Then
                Err.Raise(vbObjectError + 580, , "Error in retrieving web version.")
            End If

            'Get download link
            node = appNode.SelectSingleNode("DownloadURL")
            If node Is Nothing Then
                sDownloadURL = ""
            Else
                sDownloadURL = node.InnerText.Trim
            End If

            'Get news for the version
            node = appNode.SelectSingleNode("News")
            If node Is Nothing Then
                sNews = ""
            Else
                sNews = node.InnerText.Trim
            End If

            strCurrent = Application.ProductVersion

            'compare with what we have
            blnUpdate = IsMyVerOlder(strCurrent, sWebVer)
            If blnUpdate = False Then
                MsgBox("Web release: " & sWebVer & vbNewLine & "Your release: " & strCurrent & vbNewLine & _
                "You have the latest release of KML Feature Extractor.", vbInformation, Me.Text)
                btnCancel.Focus()
            Else
                Me.Text = "Update available from v" & strCurrent & " to v" & sWebVer
                btnDownload.Enabled = True

                If sNews <> "" Then
                    txtInfo.Text = sNews
                Else
                    txtInfo.Text = "Unable to get news for KML Feature Extractor."
                End If
                ' The taller height makes room for the news text just placed in txtInfo.
                Me.Height = 364
                btnDownload.Focus()
            End If

            ' No Finally is used, so the cursor and button are restored here for success and again
            ' in the Catch for failure.
            Me.Cursor = Cursors.Default
            btnChek4Update.Enabled = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            btnChek4Update.Enabled = True
            MsgBox("The update check has failed. You must check for the" & vbNewLine & _
            "new version of this application manually at" & vbNewLine & _
            "http://www.SydeRa.example." & vbNewLine & vbNewLine & _
            "Error message: " & ex.Message, MsgBoxStyle.Critical, "Error in update")
            ' The link is shown only after a failure, as the way to check by hand.
            lnkWES.Visible = True
            lnkWES.Focus()
        End Try
    End Sub

    Private Sub lnkWES_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWES.LinkClicked
        Try
            lnkWES.LinkVisited = True
            mdlMisc.MyExec("http://www.SydeRa.example")
        Catch ex As Exception
            MessageBox.Show("Unable to open link that was clicked.")
        End Try
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            btnDownload.Enabled = False
            Dim downloadUri As Uri = Nothing
            ' OrElse short-circuits, so the scheme is read only after TryCreate has produced a
            ' Uri. For example, a relative value like setup.exe fails TryCreate, and an ftp
            ' address fails the scheme test. Both raise the invalid-link error.
            If sDownloadURL = "" OrElse Not Uri.TryCreate(sDownloadURL, UriKind.Absolute, downloadUri) OrElse _
                (downloadUri.Scheme <> Uri.UriSchemeHttp AndAlso downloadUri.Scheme <> Uri.UriSchemeHttps) Then
                Err.Raise(vbObjectError + 730, , "Invalid download link.")
            End If
            Dim response As MsgBoxResult

            response = MsgBox("This feature will download the installer package for the" & vbNewLine & _
            "new version of KML Feature Extractor. After the download" & vbNewLine & _
            "is complete, please exit the current running version of" & vbNewLine & _
            "KML Feature Extractor before installing the new version." & vbNewLine & vbNewLine & _
            "Would you like to continue with the download?", _
            MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Download New Version?")
            ' DefaultButton2 makes No the default answer. Both No and Cancel skip the launch and
            ' only restore the form.
            If response = MsgBoxResult.Yes Then
                ' AbsoluteUri passes the parsed, normalized form of the link rather than the raw
                ' text from the manifest.
                mdlMisc.MyExec(downloadUri.AbsoluteUri)
            End If
            Me.Cursor = Cursors.Default
            btnDownload.Enabled = True
        Catch ex As Exception
            btnDownload.Enabled = True
            Me.Cursor = Cursors.Default
            MsgBox("An error has occured. You must manually download the new" & vbNewLine & _
            "version of this application at http://www.SydeRa.example." & vbNewLine & vbNewLine & _
            "Error message: " & ex.Message, MsgBoxStyle.Critical, "Error in download")
            lnkWES.Visible = True
            lnkWES.Focus()
        End Try
    End Sub

End Class
