' Drives a MapWinGIS map control from a viewer form. Radio buttons set the cursor mode for zooming
' in, zooming out or panning. The extent buttons and layer check boxes pass the layer handle held
' in their own Tag to the map, so each Tag must hold a handle before these handlers run.
' Double-clicking either path text box sends its text to OpenInWinExplorerWithFocus.
Imports MapWinGIS

Public Class frmMapViewer

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub rdbZoomIn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbZoomIn.CheckedChanged
        mapMain.CursorMode = tkCursorMode.cmZoomIn
    End Sub

    Private Sub rdbZoomOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbZoomOut.CheckedChanged
        mapMain.CursorMode = tkCursorMode.cmZoomOut
    End Sub

    Private Sub rdbPan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPan.CheckedChanged
        mapMain.CursorMode = tkCursorMode.cmPan
    End Sub

    Private Sub btnFullMapExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullMapExt.Click
        mapMain.ZoomToMaxExtents()
    End Sub

    Private Sub btnFullPlyExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullPlyExt.Click
        ' Tag is an Object, so the polygon layer handle stored there is converted implicitly when
        ' passed to ZoomToLayer.
        mapMain.ZoomToLayer(btnFullPlyExt.Tag)
    End Sub

    Private Sub btnFullPntExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullPntExt.Click
        mapMain.ZoomToLayer(btnFullPntExt.Tag)
    End Sub

    Private Sub chkCountries_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCountries.CheckStateChanged
        ' The Visible guard means check state changes made before the form is shown leave the
        ' map's layer visibility untouched.
        If Me.Visible Then mapMain.LayerVisible(chkCountries.Tag) = chkCountries.Checked
    End Sub
    Private Sub chkLatLon_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLatLon.CheckStateChanged
        If Me.Visible Then mapMain.LayerVisible(chkLatLon.Tag) = chkLatLon.Checked
    End Sub

    Private Sub chkCountries_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCountries.CheckedChanged

    End Sub
 
    Private Sub frmMapViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Delays are in milliseconds: the tip appears after 1 second, stays 5 seconds, and
        ' ShowAlways lets it show even when the form is inactive.
        Dim toolTip1 As New ToolTip()
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 1000
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True
        toolTip1.SetToolTip(txtSHPpnt, "Double-click to open the folder in Windows Explorer")
        toolTip1.SetToolTip(txtSHPply, "Double-click to open the folder in Windows Explorer")
    End Sub
    Private Sub txtSHPply_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSHPply.DoubleClick
        Dim tmpPath As String = txtSHPply.Text
        ' An empty box is skipped, so OpenInWinExplorerWithFocus is never called without a path.
        If tmpPath <> "" Then OpenInWinExplorerWithFocus(tmpPath)
    End Sub
    Private Sub txtSHPpnt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSHPpnt.DoubleClick
        Dim tmpPath As String = txtSHPpnt.Text
        If tmpPath <> "" Then OpenInWinExplorerWithFocus(tmpPath)
    End Sub


End Class
