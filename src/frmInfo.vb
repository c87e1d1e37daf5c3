Imports System.Windows.Forms
Imports System.Management


Public Class frmInfo


    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSysInfo()
    End Sub


    Private Sub LoadSysInfo()
        lblOsVersion.Text = Environment.OSVersion.ToString()
        lblUser.Text = Environment.UserName
        lblRuntime.Text = Environment.Version.ToString
        ' "/" divides as floating point and Mid keeps five characters: 5000000 ms gives 1.388
        ' hours. The mask reads the tick count as unsigned, so it does not turn negative after
        ' 24.9 days.
        lblUptime.Text = Mid((Environment.TickCount And &HFFFFFFFFL) / 3600000, 1, 5) & " :Hours"
        lblCompName.Text = Environment.MachineName
        lblSystemRoot.Text = Environment.GetFolderPath(Environment.SpecialFolder.System)


        Dim Query As ObjectQuery = New WqlObjectQuery("select * from Win32_OperatingSystem")

        Dim Searcher As ManagementObjectSearcher = New ManagementObjectSearcher(Query)
        Dim OsObj As ManagementObject

        ' Each result overwrites both labels, so the last one wins; with no results they keep
        ' "---".
        For Each OsObj In Searcher.Get
            lblOsName.Text = OsObj("Caption")
            lblOsSP.Text = OsObj("CSDVersion")
        Next


    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
