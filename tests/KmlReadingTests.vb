''' <summary>Valid input that the KML reading once got wrong.</summary>
Public Class KmlReadingTests

    ''' <summary>
    ''' The first line carries a zero Z on each tuple and the second none; both must read back as
    ''' plain X,Y pairs.
    ''' </summary>
    Private Const TwoLines As String =
        "<Document><Placemark><name>A</name><LineString><coordinates>1,2,0 3,4,0</coordinates></LineString></Placemark>" &
        "<Placemark><name>B</name><LineString><coordinates>5,6 7,8</coordinates></LineString></Placemark></Document>"

    <Fact>
    Public Sub TheGoogleEarthHeaderIsAValidKml()
        Dim sKml As String = Kml.Write("ge.kml", TwoLines, Kml.GoogleEarthHeader)
        Ui.Prepare(sKml)

        ' The longer header with its several namespaces must be accepted as valid KML without any
        ' warning, so a single box is expected.
        Assert.Contains("2 out of 2 polyline features", Ui.Convert().Single())
        Assert.Equal({"1,2 3,4", "5,6 7,8"}, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_ply.shp").Select(AddressOf Kml.Coords))
    End Sub

    <Fact>
    Public Sub AFileWithoutNamespaceConvertsWhenAnsweredYes()
        Dim sKml As String = Path.Combine(Kml.NewFolder(), "plain.kml")
        File.WriteAllText(sKml, "<?xml version=""1.0""?><kml>" & TwoLines & "</kml>")
        Ui.Prepare(sKml)

        ' The missing-namespace warning comes first, and "Yes" continues the conversion, which
        ' then reports both lines.
        Dim boxes As List(Of String) = Ui.Convert("Yes")

        Assert.StartsWith("Invalid KML/KMZ:", boxes(0))
        Assert.Contains("2 out of 2 polyline features", boxes(1))
        Assert.Equal(2, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_ply.shp").Length)
    End Sub

    <Fact>
    Public Sub TuplesSeparatedByLineBreaksAndTabsConvert()
        ' The tuples are separated by LF, CRLF, TAB and a trailing space. They must give exactly
        ' three points, with no empty tuple from the leading or trailing whitespace.
        Dim sKml As String = Kml.Write("lines.kml",
            "<Placemark><LineString><coordinates>" & vbLf & vbTab & "1,2,0" & vbCrLf & "3,4,0" & vbTab & "5,6,0 " & vbLf & "</coordinates></LineString></Placemark>")
        Ui.Prepare(sKml)

        Assert.Contains("1 out of 1 polyline features", Ui.Convert().Single())
        Assert.Equal({"1,2 3,4 5,6"}, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_ply.shp").Select(AddressOf Kml.Coords))
    End Sub

    <Fact>
    Public Sub DotDecimalsReadTheSameUnderACommaDecimalLocale()
        Dim sKml As String = Kml.Write("decimals.kml",
            "<Placemark><LineString><coordinates>1.5,2.25,0.5 3.75,4.5</coordinates></LineString></Placemark>" &
            "<Placemark><Point><coordinates>20.5,30.25</coordinates></Point></Placemark>")
        Ui.Prepare(sKml)
        ' The culture is saved before switching, so that the Finally below can put it back.
        Dim culture As Globalization.CultureInfo = Nothing
        Ui.Run(Sub()
                   culture = Threading.Thread.CurrentThread.CurrentCulture
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
               End Sub)
        Try
            Assert.Contains("successfully converted", Ui.Convert().Single())
        Finally
            ' The restore runs even if the conversion assertion fails, so later tests do not run
            ' under comma decimals.
            Ui.Run(Sub() Threading.Thread.CurrentThread.CurrentCulture = culture)
        End Try

        ' "1.5,2.25,0.5 3.75,4.5" must keep its fractions: read with commas as decimal marks, the
        ' values would change or fail to parse.
        Assert.Equal({"1.5,2.25 3.75,4.5"}, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_ply.shp").Select(AddressOf Kml.Coords))
        Assert.Equal({"20.5,30.25"}, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_pnt.shp").Select(AddressOf Kml.Coords))
    End Sub

    <Fact>
    Public Sub ADottedNameAsksAboutAndDeletesOnlyItsOwnOutputs()
        ' The file name has two dots; the output base drops only the last extension, giving
        ' "route.v2".
        Dim sKml As String = Kml.Write("route.v2.kml", TwoLines)
        Dim sFolder As String = Path.GetDirectoryName(sKml)
        File.WriteAllText(Path.Combine(sFolder, "route.shp"), "unrelated")
        File.WriteAllText(Path.Combine(sFolder, "route.dbf"), "unrelated")
        Ui.Prepare(sKml)
        ' A first conversion creates the outputs, so the second one has something to prompt about.
        Ui.Convert()

        Dim boxes As List(Of String) = Ui.Convert("Yes")

        Assert.StartsWith("Delete files?: In order to process the POLYLINES", boxes(0))
        ' The prompt lists only the route.v2_ply files, in the order shp, dbf, shx.
        Assert.Contains(vbCrLf & "route.v2_ply.shp" & vbCrLf & "route.v2_ply.dbf" & vbCrLf & "route.v2_ply.shx" & vbCrLf, boxes(0))
        Assert.DoesNotContain(vbCrLf & "route.shp", boxes(0))
        Assert.Contains("2 out of 2 polyline features", boxes(1))
        ' Files that share only the stem before the first dot are neither listed nor deleted.
        Assert.Equal("unrelated", File.ReadAllText(Path.Combine(sFolder, "route.shp")))
        Assert.Equal("unrelated", File.ReadAllText(Path.Combine(sFolder, "route.dbf")))
        Assert.Equal(2, Kml.ReadBack(Path.Combine(sFolder, "route.v2_ply.shp")).Length)
    End Sub
End Class
