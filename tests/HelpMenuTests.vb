Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32

''' <summary>The Help menu's dialogs: About, Check for Update, Register and Help contents.</summary>
Public Class HelpMenuTests

    <Fact>
    Public Sub AboutShowsThisMachinesDetails()
        ' Each label's text is stored under the label's name, so the checks below can look up
        ' fields such as lblUser and lblOsName after the dialog has closed.
        Dim shown As New Dictionary(Of String, String)
        Ui.Drive(Sub() Main.mnuAbout.PerformClick(), {},
                 Sub(dlg)
                     For Each lbl As Label In dlg.Controls.OfType(Of Label)()
                         shown(lbl.Name) = lbl.Text
                     Next
                     CType(dlg, frmInfo).btnOK.PerformClick()
                 End Sub)

        Assert.Equal(Environment.UserName, shown("lblUser"))
        Assert.Equal(Environment.MachineName, shown("lblCompName"))
        Assert.Equal(Environment.OSVersion.ToString(), shown("lblOsVersion"))
        ' Only the suffix is compared, because the uptime figure can change between the dialog
        ' reading it and this assertion.
        Assert.EndsWith(" :Hours", shown("lblUptime"))
        ' The expected name comes from the PRETTY_NAME line. Substring(12) drops the twelve
        ' characters of "PRETTY_NAME=" and Trim strips the quotes, so PRETTY_NAME="Some OS 1"
        ' gives Some OS 1.
        Dim sOs As String = File.ReadAllLines("/etc/os-release").First(Function(l) l.StartsWith("PRETTY_NAME=")).Substring(12).Trim(""""c)
        Assert.Equal(sOs, shown("lblOsName"))
        Assert.DoesNotContain("---", shown.Values)
    End Sub

    ''' <summary>
    ''' Binding port 0 makes the system pick a free loopback port. The listener stops at once so
    ''' that another process can bind that port. The update test also uses a second free port, one
    ''' with nothing listening, as a proxy that makes requests fail.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim iPort As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return iPort
    End Function

    ''' <summary>
    ''' Builds the feed the server returns: a single App entry with the title and id that the
    ''' program matches, plus the given version and download link and a fixed news text.
    ''' </summary>
    Private Shared Function Offer(ByVal sVersion As String, Optional ByVal sUrl As String = "http://www.sydera.example/files/setup.exe") As String
        Return "<Apps><App title=""KMLFeatureExtractor"" id=""1""><Name>KML Feature Extractor</Name><LatestVersion>" & sVersion &
            "</LatestVersion><DownloadURL>" & sUrl & "</DownloadURL><News>Faster conversion.</News></App></Apps>"
    End Function

    <Fact>
    Public Sub UpdateCheckAgainstTheUpdateServerStandIn()
        Dim sXml As String = Path.Combine(Kml.NewFolder(), "AppUpdate.xml")
        Dim iPort As Integer = FreePort()
        Dim sPfx As String = Path.ChangeExtension(sXml, ".pfx")
        ' The server receives the port, the feed file it serves and the certificate path. The feed
        ' file is rewritten before each check below, so each check gets a different answer.
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(HelpMenuTests).Assembly.Location), "UpdateServer.exe") & """ " & iPort & " """ & sXml & """ """ & sPfx & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server prints its first line, so no check is made before it
        ' accepts connections.
        server.StandardOutput.ReadLine()    ' it is listening
        ' Its certificate goes into the trust store of the tests' own HOME, as the README says.
        Process.Start(New ProcessStartInfo("cert-sync", "--user """ & Path.ChangeExtension(sPfx, ".pem") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).WaitForExit()
        Dim sCurrent As String = GetType(frmMain).Assembly.GetName().Version.ToString()
        Dim seen As New List(Of String)
        Try
            ' With this default proxy, the program's update requests go to the local port whatever
            ' host their URL names.
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & iPort)
            Dim boxes As List(Of String) = Ui.Drive(Sub() Main.mnuCheck4Update.PerformClick(), {},
                Sub(dlg)
                    Dim frm As frmUpdate = CType(dlg, frmUpdate)
                    ' Five checks follow. Version 9.0 opens an offer, recorded in seen. The
                    ' current version gives the "latest release" box. An entry for another title
                    ' gives the AppTitle or AppId error. An ftp link passes the check, but its
                    ' download is refused. A proxy on an unused port makes the last check fail.
                    ' That makes four boxes in all.
                    File.WriteAllText(sXml, Offer("9.0"))
                    frm.btnChek4Update.PerformClick()
                    ' Title, news text and download button state are read right after the 9.0
                    ' check, before the later checks change them.
                    seen.Add(frm.Text & "|" & frm.txtInfo.Text & "|" & frm.btnDownload.Enabled)
                    File.WriteAllText(sXml, Offer(sCurrent))
                    frm.btnChek4Update.PerformClick()
                    File.WriteAllText(sXml, "<Apps><App title=""Other"" id=""2"" /></Apps>")
                    frm.btnChek4Update.PerformClick()
                    seen.Add("link shown " & frm.lnkWES.Visible)
                    File.WriteAllText(sXml, Offer("9.0", "ftp://www.sydera.example/setup.exe"))
                    frm.btnChek4Update.PerformClick()
                    frm.btnDownload.PerformClick()
                    ' A freshly picked free port has nothing listening, so the following check
                    ' cannot connect.
                    WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
                    frm.btnChek4Update.PerformClick()
                    frm.Close()
                End Sub)

            Assert.Equal("Update available from v" & sCurrent & " to v9.0|Faster conversion.|True", seen(0))
            Assert.Equal("link shown True", seen(1))
            Assert.Equal(4, boxes.Count)
            Assert.Contains("Your release: " & sCurrent & vbCrLf & "You have the latest release", boxes(0))
            Assert.StartsWith("Error in update: The update check has failed.", boxes(1))
            Assert.Contains("Could not locate the proper AppTitle or AppId", boxes(1))
            Assert.StartsWith("Error in download: ", boxes(2))
            Assert.EndsWith("Invalid download link.", boxes(2))
            Assert.StartsWith("Error in update: The update check has failed.", boxes(3))
        Finally
            ' Resetting the proxy and killing the server run even when an assertion fails, so
            ' later tests send no requests through a dead port and leave no server running.
            WebRequest.DefaultWebProxy = Nothing
            If Not server.HasExited Then server.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub IsMyVerOlderComparesEachPartAsANumber()
        Assert.True(IsMyVerOlder("1.2", "1.10"))
        Assert.False(IsMyVerOlder("1.10.0.0", "1.9.9.9"))
        Assert.False(IsMyVerOlder("007.0.0.1", "7.0.0.1"))
        Assert.True(IsMyVerOlder("1", "1.0.0.1"))
        Assert.False(IsMyVerOlder("1.x.0.0", "1.0.0.0"))
        Assert.True(IsMyVerOlder("1.0.0.0-beta", "1.0.0.1"))
    End Sub

    <Fact>
    Public Sub AWrongCodeIsRefusedAndTheThirdTryCloses()
        Dim seen As New List(Of String)
        Dim boxes As List(Of String) = Ui.Drive(Sub() Main.mnuRegister.PerformClick(), {},
            Sub(dlg)
                Dim frm As frmRegUser = CType(dlg, frmRegUser)
                ' Before registering, the label shows the program name, the register button is
                ' shown and the re-enter button is hidden.
                seen.Add(frm.lblName.Text & "|" & frm.btnRegNow.Visible & "|" & frm.btnRegCodeAgain.Visible)
                frm.txtUserID.Text = "Jordan"
                frm.txtRegCode.Text = "0123456789ABCDEF0123456789ABCDEF"
                ' A refused combination clears both boxes and leaves the form open, as the second
                ' entry in seen expects.
                frm.btnRegNow.PerformClick()
                seen.Add(frm.txtUserID.Text & "|" & frm.txtRegCode.Text & "|" & frm.Visible)
                ' The second try has both boxes empty and the third has only a user ID; the third
                ' refusal closes the form.
                frm.btnRegNow.PerformClick()
                frm.txtUserID.Text = "Jordan"
                frm.btnRegNow.PerformClick()
                seen.Add("open " & frm.Visible)
                If frm.Visible Then frm.Close()
            End Sub)

        Assert.Equal({"KML Feature Extractor|True|False", "||True", "open False"}, seen)
        Assert.Equal(3, boxes.Count)
        Assert.All(boxes, Sub(s) Assert.StartsWith("Invalid Entries: The combination of User ID and Registration Code is invalid.", s))
        ' After three refusals the program stays in the free edition: the flag is False, no
        ' Registration key exists under the current user and the title is unchanged.
        Assert.False(bProgIsFullVer)
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\\BrariLor\\KMLFeatureExtractor\\1.0\\Registration"))
        Ui.Run(Sub() Assert.Equal("KML Feature Extractor", Main.Text))
    End Sub

    <Fact>
    Public Sub HelpContentsLieBesideTheProgramWhereTheMenuLooks()
        Ui.Run(Sub() Main.Show())
        ' The path is joined with a backslash, as the menu builds it, and then converted to
        ' forward slashes so it opens on this file system. The file's first four bytes must read
        ' "ITSF".
        Dim sChm As String = (sAppPath & "Help\KMLFeatureExtractor.chm").Replace("\", "/")
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(sChm), 0, 4))
    End Sub
End Class
