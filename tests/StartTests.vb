Imports KMLFeatureExtractor.My

Public Class StartTests

    <Fact>
    Public Sub OptionsSetBeforeMenuExitAreThereAtTheNextStart()
        Ui.Run(Sub()
                   ' The starting values are kept so the test can set their opposites and put them
                   ' back afterwards.
                   Dim bWGS84 As Boolean = MySettings.Default.GenWGS84prjForPolyline
                   Dim bMapPoint As Boolean = MySettings.Default.DispInMapPolyline
                   ' Clearing the default form makes the program's start build a fresh main
                   ' window.
                   MyProject.Forms.frmMain = Nothing
                   ' The change has to wait until the message loop started below is running, so it
                   ' happens on the first tick.
                   Dim timer As New Timer With {.Interval = 100}
                   AddHandler timer.Tick, Sub()
                                              ' Stopping first makes the ticks act only once.
                                              timer.Stop()
                                              Main.chkDoPlyWGS84.Checked = Not bWGS84
                                              Main.chkDoPntMapVis.Checked = Not bMapPoint
                                              Main.mnuExit.PerformClick()
                                          End Sub
                   timer.Start()
                   ' The program's own start: it returns when the main form closes.
                   MyProject.Application.Run(New String() {})
                   timer.Dispose()

                   ' Reload reads the stored values back, so the asserts check what Exit left
                   ' saved rather than what is in memory.
                   MySettings.Default.Reload()
                   Try
                       Assert.Equal(Not bWGS84, MySettings.Default.GenWGS84prjForPolyline)
                       Assert.Equal(Not bMapPoint, MySettings.Default.DispInMapPolyline)
                       ' A new main window shows what the last one left.
                       MyProject.Forms.frmMain = Nothing
                       Main.Show()
                       Assert.Equal(Not bWGS84, Main.chkDoPlyWGS84.Checked)
                       Assert.Equal(Not bMapPoint, Main.chkDoPntMapVis.Checked)
                   Finally
                       ' The starting values are saved again even when an assert fails, so later
                       ' runs start from the same settings.
                       MySettings.Default.GenWGS84prjForPolyline = bWGS84
                       MySettings.Default.DispInMapPolyline = bMapPoint
                       MySettings.Default.Save()
                   End Try
               End Sub)
    End Sub
End Class
