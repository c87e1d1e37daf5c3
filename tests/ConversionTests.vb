''' <summary>
''' Drives the main window through start-up, a full KML conversion and closing, and checks the
''' form's state and the files a conversion leaves behind. The conversion test writes a KML with
''' three lines and three points into a fresh folder and converts it. It then reads the shapefiles
''' back and compares coordinates, attributes and the list view row by row. The form is shared
''' state, so each test sets its inputs before converting and reads the results only afterwards.
''' </summary>
Public Class ConversionTests

    <Fact>
    Public Sub MainWindowStartsInTheFreeEditionWithBothTypesOn2D()
        Ui.Run(Sub()
                   ' Assigning Nothing to the My.Forms default instance disposes the old form, so
                   ' the next access builds a new one and the assertions see start-up values
                   ' rather than what an earlier test left.
                   KMLFeatureExtractor.My.MyProject.Forms.frmMain = Nothing
                   Main.Show()
                   Assert.Equal("KML Feature Extractor", Main.Text)
                   Assert.Equal("2D", Main.cboPlyType.Text)
                   Assert.Equal("2D", Main.cboPntType.Text)
                   ' The runner's first argument is the test assembly's full path, an existing file.
                   Assert.Equal(Environment.GetCommandLineArgs()(1), Main.txtKMLFile.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub KmlConvertsTheFirstTwoFeaturesOfEachTypeInTheFreeEdition()
        Dim sKml As String = Kml.Write("roads.kml", Kml.ThreeOfEach)
        Dim sBase As String = Path.Combine(Path.GetDirectoryName(sKml), "roads")
        Ui.Prepare(sKml)
        Ui.Run(Sub()
                   ' Only the polyline projection box is ticked, which is why a .prj is expected
                   ' for _ply and not for _pnt.
                   Main.chkDoPlyWGS84.Checked = True
                   Main.chkDoPntWGS84.Checked = False
               End Sub)

        Dim boxes As List(Of String) = Ui.Convert()

        ' Three of each type go in, but every expectation below names only the first two, so "Road
        ' C" and "Gate" appear in no output.
        Assert.Single(boxes)
        Assert.Contains("2 out of 3 polyline features", boxes(0))
        Assert.Contains("2 out of 3 point features", boxes(0))
        For Each sExt As String In {".shp", ".shx", ".dbf"}
            Assert.True(File.Exists(sBase & "_ply" & sExt), sExt)
            Assert.True(File.Exists(sBase & "_pnt" & sExt), sExt)
        Next
        Assert.StartsWith("GEOGCS[""GCS_WGS_1984""", File.ReadAllText(sBase & "_ply.prj"))
        Assert.False(File.Exists(sBase & "_pnt.prj"))

        ' Coords prints only X and Y, so the source's Z values are not checked here: "1,2,10
        ' 3,4,20" reads back as "1,2 3,4".
        Dim lines = Kml.ReadBack(sBase & "_ply.shp")
        Assert.Equal({"1,2 3,4", "5,6 7,8 9,10"}, lines.Select(AddressOf Kml.Coords))
        ' Shapefile IDs count from 0, while the list view numbers its rows from 1, as the expected
        ' rows below show.
        Assert.Equal({0, 1}, lines.Select(Function(f) CInt(f.Attributes("ID"))))
        Assert.Equal({"Road A", "Road B"}, lines.Select(Function(f) f.Attributes("NAME")))
        ' A value missing from a placemark, such as Road B's description, is expected as "N/A"
        ' rather than an empty field.
        Assert.Equal({"First road", "N/A"}, lines.Select(Function(f) f.Attributes("DESCP")))
        Assert.Equal({"snip A", "N/A"}, lines.Select(Function(f) f.Attributes("SNIPPET")))
        Assert.Equal({"absolute", "N/A"}, lines.Select(Function(f) f.Attributes("ALTMODE")))
        Dim points = Kml.ReadBack(sBase & "_pnt.shp")
        Assert.Equal({"20,30", "21,31"}, points.Select(AddressOf Kml.Coords))
        Assert.Equal({"Well", "N/A"}, points.Select(Function(f) f.Attributes("NAME")))
        Assert.Equal({"N/A", "no name"}, points.Select(Function(f) f.Attributes("SNIPPET")))
        Assert.Equal({"clampToGround", "N/A"}, points.Select(Function(f) f.Attributes("ALTMODE")))

        Ui.Run(Sub()
                   ' Each row joins type, row number, name, description, snippet and altitude
                   ' mode, in that order.
                   Assert.Equal({"Polyline|1|Road A|First road|snip A|absolute", "Polyline|2|Road B|N/A|N/A|N/A",
                                 "Point|1|Well|Deep|N/A|clampToGround", "Point|2|N/A|N/A|no name|N/A"},
                                Main.lvwData.Items.Cast(Of ListViewItem)().Select(
                                    Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))))
                   Assert.True(Main.lblMsg.Visible)
                   Assert.Equal(100, Main.pgrFeatures.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitButtonClosesTheMainWindow()
        Ui.Run(Sub()
                   Dim frm As frmMain = Main
                   frm.Show()
                   ' Show comes first because PerformClick does nothing on a button that cannot be
                   ' selected, and a button on a form that was never shown is not visible.
                   frm.btnExit.PerformClick()
                   Assert.True(frm.IsDisposed)
               End Sub)
    End Sub
End Class
