Imports System.Drawing
Imports MapWinGIS
Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries

''' <summary>The map viewer that a conversion fills.</summary>
Public Class MapViewerTests

    ''' <summary>
    ''' Polyline display in the map viewer is always ticked, and point display follows bPoints, so
    ''' one helper covers both the two-layer and the lines-only case.
    ''' </summary>
    Private Shared Function Convert(ByVal sKml As String, ByVal bPoints As Boolean) As List(Of String)
        Ui.Prepare(sKml)
        Ui.Run(Sub()
                   Main.chkDoPlyMapVis.Checked = True
                   Main.chkDoPntMapVis.Checked = bPoints
               End Sub)
        Return Ui.Convert()
    End Function

    ''' <summary>
    ''' Turns two corners into origin and size: Bounds(20, 30, 21, 31) gives a rectangle at 20,30
    ''' that is 1 wide and 1 high.
    ''' </summary>
    Private Shared Function Bounds(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As RectangleF
        Return New RectangleF(x1, y1, x2 - x1, y2 - y1)
    End Function

    <Fact>
    Public Sub ConversionShowsBothLayersAndTheButtonsZoomAndSetTheCursor()
        Dim sKml As String = Kml.Write("map.kml", Kml.ThreeOfEach)
        Convert(sKml, True)

        Ui.Run(Sub()
                   Dim frm As frmMapViewer = Ui.Viewer
                   Assert.True(frm.Visible)
                   ' The viewer's title and path boxes are filled from the KML's full path without
                   ' its extension.
                   Assert.Equal("Map Viewer (Shapefile from KML2.1)", frm.Text)
                   Assert.Equal(GetFullFileNameWoExt(sKml) & "_ply.shp", frm.txtSHPply.Text)
                   Assert.Equal(GetFullFileNameWoExt(sKml) & "_pnt.shp", frm.txtSHPpnt.Text)
                   ' The layer handles are read from each button's Tag, which is where the viewer
                   ' keeps them.
                   Dim iPly As Integer = CInt(frm.btnFullPlyExt.Tag), iPnt As Integer = CInt(frm.btnFullPntExt.Tag)
                   Assert.Equal(255UI, frm.mapMain.ShapeLayerLineColor(iPly))
                   Assert.Equal(16711680UI, frm.mapMain.ShapeLayerPointColor(iPnt))
                   Assert.Equal(8.0F, frm.mapMain.ShapeLayerPointSize(iPnt))
                   Assert.Equal(tkPointType.ptCircle, frm.mapMain.ShapeLayerPointType(iPnt))
                   ' Right after the conversion, the view covers the two converted points, 20..21
                   ' by 30..31.
                   Assert.Equal(Bounds(20, 30, 21, 31), frm.mapMain.Extents)

                   frm.btnFullPlyExt.PerformClick()
                   ' The polyline extent covers only the first two lines, x 1..9 and y 2..10,
                   ' because Road C at 11,12 was not converted in the free edition.
                   Assert.Equal(Bounds(1, 2, 9, 10), frm.mapMain.Extents)
                   frm.btnFullMapExt.PerformClick()
                   ' The full map joins both layers: x from 1 to 21, y from 2 to 31.
                   Assert.Equal(Bounds(1, 2, 21, 31), frm.mapMain.Extents)
                   frm.btnFullPntExt.PerformClick()
                   Assert.Equal(Bounds(20, 30, 21, 31), frm.mapMain.Extents)

                   ' Zoom-in is the cursor mode at start; each radio button sets its own mode.
                   Assert.Equal(tkCursorMode.cmZoomIn, frm.mapMain.CursorMode)
                   frm.rdbPan.Checked = True
                   Assert.Equal(tkCursorMode.cmPan, frm.mapMain.CursorMode)
                   frm.rdbZoomOut.Checked = True
                   Assert.Equal(tkCursorMode.cmZoomOut, frm.mapMain.CursorMode)
               End Sub)

        ' Double-clicking a path runs the Explorer stand-in from PATH; a failure would show a box.
        Assert.Empty(Ui.Drive(Sub() Ui.Raise(Ui.Viewer.txtSHPply, "OnDoubleClick"), {}))

        ' A second conversion, without points, clears the old layers first.
        Convert(Kml.Write("next.kml", "<Placemark><LineString><coordinates>50,60 70,80</coordinates></LineString></Placemark>"), False)
        Ui.Run(Sub()
                   ' With no point layer the point-extent button is disabled, and the full map
                   ' covers only the new line, so the earlier layers are no longer on the map.
                   Assert.False(Ui.Viewer.btnFullPntExt.Enabled)
                   Ui.Viewer.btnFullMapExt.PerformClick()
                   Assert.Equal(Bounds(50, 60, 70, 80), Ui.Viewer.mapMain.Extents)
               End Sub)
    End Sub

    <Fact>
    Public Sub ATypeWhoseOldOutputsAreKeptAddsNoLayer()
        Dim sKml As String = Kml.Write("kept.kml", Kml.ThreeOfEach)
        ' An old polyline .shp means that the conversion asks before deleting it.
        File.WriteAllText(GetFullFileNameWoExt(sKml) & "_ply.shp", "old")
        Ui.Prepare(sKml)
        Ui.Run(Sub()
                   Main.chkDoPlyMapVis.Checked = True
                   Main.chkDoPntMapVis.Checked = True
               End Sub)

        ' "No" keeps the old polylines, so no polyline layer is added: the path box is empty and
        ' its button disabled, while the points still load.
        Assert.Contains("0 out of 3 polyline features", Ui.Convert("No").Last())
        Ui.Run(Sub()
                   Assert.Equal("", Ui.Viewer.txtSHPply.Text)
                   Assert.False(Ui.Viewer.btnFullPlyExt.Enabled)
                   Assert.True(Ui.Viewer.btnFullPntExt.Enabled)
               End Sub)

        ' Now the points exist from the first run. "Yes" replaces the polylines and "No" keeps the
        ' old points, which swaps which button is enabled.
        Assert.Contains("0 out of 3 point features", Ui.Convert("Yes", "No").Last())
        Ui.Run(Sub()
                   Assert.True(Ui.Viewer.btnFullPlyExt.Enabled)
                   Assert.False(Ui.Viewer.btnFullPntExt.Enabled)
               End Sub)
    End Sub

    Private Shared Sub WriteLayer(ByVal sShp As String, ParamArray features() As Feature)
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(features, sShp)
    End Sub

    ''' <summary>
    ''' Builds a closed square ring from (x, y) with sides of the given size, its last corner equal
    ''' to the first. Country("Sea", -100, -100, 200) spans -100..100 on both axes, and "Land" at
    ''' 0,0 with size 50 lies inside it.
    ''' </summary>
    Private Shared Function Country(ByVal sName As String, ByVal x As Double, ByVal y As Double, ByVal size As Double) As Feature
        Dim ring As Coordinate() = {New Coordinate(x, y), New Coordinate(x, y + size), New Coordinate(x + size, y + size), New Coordinate(x + size, y), New Coordinate(x, y)}
        Return New Feature(New GeometryFactory().CreatePolygon(ring), New AttributesTable From {{"NAME", sName}})
    End Function

    ''' <summary>
    ''' {0} is filled by String.Format with the field the scheme colours by; the two breaks match
    ''' the values "Land" and "Sea".
    ''' </summary>
    Private Const Legend As String =
        "<SFRendering SchemeType=""Shapefile""><ShapefileColoringScheme FieldName=""{0}"" Key="""">" &
        "<Break Caption=""Land"" StartColor=""-16711936"" EndColor=""-16711936"" StartValue=""Land"" EndValue=""Land"" />" &
        "<Break Caption=""Sea"" StartColor=""-16776961"" EndColor=""-16776961"" StartValue=""Sea"" EndValue=""Sea"" />" &
        "</ShapefileColoringScheme></SFRendering>"

    <Fact>
    Public Sub BaseLayersBesideTheProgramShowInTheirSchemeAndFollowTheirBoxes()
        ' The base layers must sit in a Shapefiles folder beside the program's assembly. The
        ' folder is created here and removed with all its contents in the Finally.
        Dim sShpDir As String = Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "Shapefiles")
        Directory.CreateDirectory(sShpDir)
        Try
            WriteLayer(Path.Combine(sShpDir, "world_adm0.shp"), Country("Sea", -100, -100, 200), Country("Land", 0, 0, 50))
            ' The scheme names the field "name" in lower case, while the layer's attribute is
            ' NAME, and no scheme error is expected.
            File.WriteAllText(Path.Combine(sShpDir, "world_adm0.mwleg"), String.Format(Legend, "name"))
            WriteLayer(Path.Combine(sShpDir, "latlong.shp"), New Feature(New GeometryFactory().CreateLineString({New Coordinate(-90, 0), New Coordinate(90, 0)}), New AttributesTable From {{"ID", 1}}))
            ' Only boxes mentioning the colour scheme are checked; the conversion's own summary
            ' box is ignored.
            Assert.Empty(Convert(Kml.Write("base.kml", Kml.ThreeOfEach), True).Where(Function(s) s.Contains("color scheme")))

            Ui.Run(Sub()
                       Dim frm As frmMapViewer = Ui.Viewer
                       Dim iCountries As Integer = CInt(frm.chkCountries.Tag), iGrid As Integer = CInt(frm.chkLatLon.Tag)
                       ' Countries start ticked and visible, while the grid's box is enabled but
                       ' unticked, so its layer is hidden.
                       Assert.True(frm.chkCountries.Checked And frm.chkCountries.Enabled And frm.chkLatLon.Enabled)
                       Assert.False(frm.chkLatLon.Checked)
                       Assert.True(frm.mapMain.LayerVisible(iCountries))
                       Assert.False(frm.mapMain.LayerVisible(iGrid))
                       Assert.Equal(ColorToUInteger(Color.LightGray), frm.mapMain.ShapeLayerLineColor(iCountries))

                       ' The middle of the view lies in "Land", which the scheme paints green.
                       Using bmp As New Bitmap(frm.mapMain.Width, frm.mapMain.Height)
                           frm.mapMain.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                           Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2).ToArgb())
                       End Using

                       ' OnClick is raised directly, and each layer's visibility follows its box:
                       ' the countries hide and the grid shows.
                       Ui.Raise(frm.chkCountries, "OnClick")
                       Ui.Raise(frm.chkLatLon, "OnClick")
                       Assert.False(frm.mapMain.LayerVisible(iCountries))
                       Assert.True(frm.mapMain.LayerVisible(iGrid))
                   End Sub)

            ' A scheme that cannot be applied is said, and the countries still load.
            File.WriteAllText(Path.Combine(sShpDir, "world_adm0.mwleg"), String.Format(Legend, "POP"))
            ' Without latlong.shp, the grid's box must stay disabled on the next conversion.
            File.Delete(Path.Combine(sShpDir, "latlong.shp"))
            Dim boxes As List(Of String) = Convert(Kml.Write("base2.kml", Kml.ThreeOfEach), True)
            Assert.StartsWith("Country Shapefile: The color scheme file was not processed", boxes(0))
            Ui.Run(Sub()
                       Assert.True(Ui.Viewer.chkCountries.Enabled)
                       Assert.False(Ui.Viewer.chkLatLon.Enabled)
                   End Sub)
        Finally
            ' Deleting the folder recursively keeps later tests from loading these base layers.
            Directory.Delete(sShpDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub LoadColSchemeFromFileRefusesAMissingFieldAndOtherSchemeTypes()
        Dim sFolder As String = Kml.NewFolder()
        Dim sShp As String = Path.Combine(sFolder, "c.shp"), sLeg As String = Path.Combine(sFolder, "c.mwleg")
        WriteLayer(sShp, Country("Land", 0, 0, 1))
        Ui.Run(Sub()
                   ' The layer is opened and added by hand, so LoadColSchemeFromFile can be tried
                   ' on its own, away from a conversion.
                   Dim sf As New MapWinGIS.Shapefile
                   sf.Open(sShp)
                   Dim iLayer As Integer = Ui.Viewer.mapMain.AddLayer(sf, True)

                   File.WriteAllText(sLeg, String.Format(Legend, "NAME"))
                   ' Three cases: the NAME field exists, so the scheme loads; POP is not a field
                   ' of the layer, so it is refused; the third has the right field but another
                   ' scheme type.
                   Assert.True(LoadColSchemeFromFile(sLeg, Ui.Viewer.mapMain, iLayer, sf))
                   File.WriteAllText(sLeg, String.Format(Legend, "POP"))
                   Assert.False(LoadColSchemeFromFile(sLeg, Ui.Viewer.mapMain, iLayer, sf))
                   ' Only SchemeType holds "Shapefile" in quotes, so this replacement changes just
                   ' the scheme type to Image.
                   File.WriteAllText(sLeg, String.Format(Legend, "NAME").Replace("""Shapefile""", """Image"""))
                   Assert.False(LoadColSchemeFromFile(sLeg, Ui.Viewer.mapMain, iLayer, sf))
               End Sub)
    End Sub
End Class
