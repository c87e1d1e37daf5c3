''' <summary>KML and KMZ files that the tests write into a folder of their own.</summary>
Friend Module Kml
    Public Const Header As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<kml xmlns=""http://earth.google.com/kml/2.1"">"

    ' The header that current Google Earth writes: the kml start tag runs past 100 characters.
    Public Const GoogleEarthHeader As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
        "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" " &
        "xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">"

    ' Three lines and three points: a description, a Snippet and an altitudeMode on some, one line
    ' whose name stands on its grandparent and one point with no name at all.
    Public Const ThreeOfEach As String =
        "<Document>" &
        "<Placemark><name>Road A</name><description>First road</description><Snippet>snip A</Snippet>" &
        "<LineString><altitudeMode>absolute</altitudeMode><coordinates>1,2,10 3,4,20</coordinates></LineString></Placemark>" &
        "<Placemark><name>Road B</name><MultiGeometry><LineString><coordinates>5,6 7,8 9,10</coordinates></LineString></MultiGeometry></Placemark>" &
        "<Placemark><name>Road C</name><LineString><coordinates>11,12 13,14</coordinates></LineString></Placemark>" &
        "<Placemark><name>Well</name><description>Deep</description>" &
        "<Point><altitudeMode>clampToGround</altitudeMode><coordinates>20,30,0</coordinates></Point></Placemark>" &
        "<Placemark><Snippet>no name</Snippet><Point><coordinates>21,31</coordinates></Point></Placemark>" &
        "<Placemark><name>Gate</name><Point><coordinates>22,32</coordinates></Point></Placemark>" &
        "</Document>"

    Public Function NewFolder() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "kfe-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    Public Function Write(ByVal sFileName As String, ByVal sBody As String, Optional ByVal sHeader As String = Header) As String
        Dim sPath As String = Path.Combine(NewFolder(), sFileName)
        File.WriteAllText(sPath, sHeader & sBody & "</kml>")
        Return sPath
    End Function

    ''' <summary>Reads a shapefile back with NetTopologySuite: each shape's coordinates and attributes.</summary>
    Public Function ReadBack(ByVal sShp As String) As NetTopologySuite.Features.Feature()
        Return NetTopologySuite.IO.Esri.Shapefile.ReadAllFeatures(sShp)
    End Function

    Public Function Coords(ByVal feature As NetTopologySuite.Features.Feature) As String
        Return String.Join(" ", feature.Geometry.Coordinates.Select(Function(c) c.X & "," & c.Y))
    End Function
End Module
