Imports ICSharpCode.SharpZipLib.Zip

''' <summary>The conversion's other paths: KMZ, browsing and the input checks.</summary>
Public Class InputTests

    ''' <summary>
    ''' File names are sorted so that comparisons do not depend on the order the file system lists
    ''' them in. The tests use this to prove that a refused run created nothing.
    ''' </summary>
    Private Shared Function Outputs(ByVal sFolder As String) As String()
        Return Directory.GetFiles(sFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>
    ''' The archive holds a text entry before doc.kml, so the KML is not the first entry. The KML
    ''' body gets the same header and closing tag as Kml.Write gives. Disposing the zip stream
    ''' finishes the archive.
    ''' </summary>
    Private Shared Function WriteKmz(ByVal sBody As String) As String
        Dim sKmz As String = Path.Combine(Kml.NewFolder(), "trip.kmz")
        Using zip As New ZipOutputStream(File.Create(sKmz))
            zip.PutNextEntry(New ZipEntry("files/readme.txt"))
            zip.Write({65}, 0, 1)
            zip.PutNextEntry(New ZipEntry("doc.kml"))
            Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(Kml.Header & sBody & "</kml>")
            zip.Write(bytes, 0, bytes.Length)
        End Using
        Return sKmz
    End Function

    <Fact>
    Public Sub KmzConvertsItsKmlAndRemovesTheExtractedFile()
        Dim sKmz As String = WriteKmz(Kml.ThreeOfEach)
        Ui.Prepare(sKmz)

        Dim boxes As List(Of String) = Ui.Convert()

        Assert.Contains("The KMZ file was successfully converted.", boxes.Single())
        Dim sFolder As String = Path.GetDirectoryName(sKmz)
        ' The extracted copy is named after the KMZ with a .kfex extension, and it must be gone
        ' once the conversion succeeds.
        Assert.False(File.Exists(Path.Combine(sFolder, "trip.kfex")))
        Assert.Equal({"1,2 3,4", "5,6 7,8 9,10"}, Kml.ReadBack(Path.Combine(sFolder, "trip_ply.shp")).Select(AddressOf Kml.Coords))
        Assert.Equal({"20,30", "21,31"}, Kml.ReadBack(Path.Combine(sFolder, "trip_pnt.shp")).Select(AddressOf Kml.Coords))
    End Sub

    <Fact>
    Public Sub AnExistingExtractedFileIsAskedAboutFirst()
        Dim sKmz As String = WriteKmz(Kml.ThreeOfEach)
        Dim sFolder As String = Path.GetDirectoryName(sKmz)
        Dim sKfex As String = Path.Combine(sFolder, "trip.kfex")
        ' A leftover .kfex with known text lets the test tell whether it was overwritten or
        ' deleted.
        File.WriteAllText(sKfex, "left over")
        Ui.Prepare(sKmz)

        ' Answering "No" to the delete prompt stops everything: the leftover keeps its text, and
        ' the folder still holds only the two input files.
        Dim boxes As List(Of String) = Ui.Convert("No")
        Assert.StartsWith("Delete file?: In order to process a KMZ file", boxes.Single())
        Assert.Equal("left over", File.ReadAllText(sKfex))
        Assert.Equal({"trip.kfex", "trip.kmz"}, Outputs(sFolder))

        ' With "Yes", the prompt comes first and the success message second, and the leftover file
        ' is removed before conversion.
        boxes = Ui.Convert("Yes")
        Assert.Equal(2, boxes.Count)
        Assert.Contains("successfully converted", boxes(1))
        Assert.False(File.Exists(sKfex))
        Assert.True(File.Exists(Path.Combine(sFolder, "trip_pnt.shp")))
    End Sub

    <Fact>
    Public Sub BrowseFillsThePathAndClearsTheLastResults_CancelChangesNothing()
        Dim sKml As String = Kml.Write("first.kml", Kml.ThreeOfEach)
        Dim sOther As String = Kml.Write("other.kml", Kml.ThreeOfEach)
        Ui.Prepare(sKml)
        Ui.Convert()

        Ui.Drive(Sub() Main.btnBrowseKML.PerformClick(), {},
                 Sub(dlg)
                     ' The exact type check skips controls derived from ComboBox, and the empty
                     ' text picks the file-name box of the open dialog.
                     dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = sOther
                     dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                 End Sub)
        Ui.Run(Sub()
                   Assert.Equal(sOther, Main.txtKMLFile.Text)
                   Assert.Equal(0, Main.lvwData.Items.Count)
                   Assert.False(Main.lblMsg.Visible)
                   Assert.Equal(0, Main.pgrFeatures.Value)
                   ' An extra item is added so the Cancel case below can show that the list was
                   ' left alone.
                   Main.lvwData.Items.Add("kept")
               End Sub)

        Ui.Drive(Sub() Main.btnBrowseKML.PerformClick(), {},
                 Sub(dlg) dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick())
        Ui.Run(Sub()
                   Assert.Equal(sOther, Main.txtKMLFile.Text)
                   Assert.Equal(1, Main.lvwData.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongInputIsRefusedWithItsMessage()
        Dim sKml As String = Kml.Write("in.kml", Kml.ThreeOfEach)
        Dim sFolder As String = Path.GetDirectoryName(sKml)

        Ui.Prepare(sKml)
        Ui.Run(Sub()
                   ' Index 0 in both combos means neither type is converted, which brings the
                   ' "select at least one" refusal.
                   Main.cboPlyType.SelectedIndex = 0
                   Main.cboPntType.SelectedIndex = 0
               End Sub)
        Assert.Equal({"Select Feature Types: You must select at least one feature type to convert."}, Ui.Convert())

        Ui.Prepare(Path.Combine(sFolder, "missing.kml"))
        Assert.Equal({"KML Feature Extractor: An error has occurred in the processing." & vbCrLf & "File does not exist."}, Ui.Convert())

        Dim sTxt As String = Path.Combine(sFolder, "in.txt")
        File.Copy(sKml, sTxt)
        Ui.Prepare(sTxt)
        ' The extension is reported in upper case, here [.TXT], even though the file name is lower
        ' case.
        Assert.Contains("Invalid extension [.TXT]. Only KML and KMZ are allowed.", Ui.Convert().Single())

        Dim sNoNs As String = Path.Combine(sFolder, "nons.kml")
        File.WriteAllText(sNoNs, "<kml>" & Kml.ThreeOfEach & "</kml>")
        Ui.Prepare(sNoNs)
        ' A kml root with no namespace brings a warning; "No" ends the run after that single box.
        Assert.StartsWith("Invalid KML/KMZ: This does not appear to be a valid KML/KMZ file.", Ui.Convert("No").Single())
        ' "Cancel" also ends the run with only the warning shown.
        Assert.Single(Ui.Convert("Cancel"))

        ' A placemark holding only a Polygon counts as no feature, since only polylines and points
        ' are read.
        Ui.Prepare(Kml.Write("empty.kml", "<Document><Placemark><name>x</name><Polygon/></Placemark></Document>"))
        Assert.StartsWith("No features detected: The KML/KMZ file did not contain any polyline or point features.", Ui.Convert().Single())

        ' No refused attempt wrote any output: only the three inputs created by this test remain.
        Assert.Equal({"in.kml", "in.txt", "nons.kml"}, Outputs(sFolder))
    End Sub

    <Fact>
    Public Sub ThreeDIsRefusedInTheFreeEdition()
        Ui.Prepare(Kml.Write("in.kml", Kml.ThreeOfEach))
        ' Choosing index 2 (3D) is refused with one box, and the combo is set back to index 1.
        Dim boxes As List(Of String) = Ui.Drive(Sub() Main.cboPntType.SelectedIndex = 2, {})
        Assert.StartsWith("3D Shapefiles: The 3D shapefile option is available in the KML Feature Extractor Plus version.", boxes.Single())
        Ui.Run(Sub() Assert.Equal(1, Main.cboPntType.SelectedIndex))

        ' The combo's handler never lets 3D stay chosen, so it is set with the handler detached.
        Ui.Run(Sub()
                   Dim cbo As ComboBox = Main.cboPlyType
                   Main.cboPlyType = Nothing
                   cbo.SelectedIndex = 2
                   ' Reassigning the field hooks the handler up again for later use, while index 2
                   ' stays selected because the handler never ran.
                   Main.cboPlyType = cbo
               End Sub)
        ' The conversion refuses 3D as well, before anything is listed.
        boxes = Ui.Convert()
        Assert.StartsWith("3D Shapefiles: The 3D shapefile option", boxes.Single())
        Ui.Run(Sub() Assert.Equal(0, Main.lvwData.Items.Count))
    End Sub

    <Fact>
    Public Sub ExistingOutputsAreAskedAboutOncePerType_NoSkipsThatType()
        Dim sKml As String = Kml.Write("in.kml", Kml.ThreeOfEach)
        Dim sBase As String = Path.Combine(Path.GetDirectoryName(sKml), "in")
        ' Old files exist for both types, but for the points only the .prj, so each type's prompt
        ' must list exactly its own existing files.
        File.WriteAllText(sBase & "_ply.shp", "old")
        File.WriteAllText(sBase & "_ply.dbf", "old")
        File.WriteAllText(sBase & "_pnt.prj", "old")
        Ui.Prepare(sKml)

        ' "No" answers the polyline prompt and "Yes" the point prompt, so the polylines are
        ' skipped and the points are rewritten.
        Dim boxes As List(Of String) = Ui.Convert("No", "Yes")

        Assert.Equal(3, boxes.Count)
        Assert.StartsWith("Delete files?: In order to process the POLYLINES, the following must be deleted:", boxes(0))
        ' Only the files that exist are listed, one per line; in_ply.shx is absent because it was
        ' never written.
        Assert.Contains(vbCrLf & "in_ply.shp" & vbCrLf & "in_ply.dbf" & vbCrLf, boxes(0))
        Assert.Contains("the POINTS, the following must be deleted:", boxes(1))
        Assert.Contains(vbCrLf & "in_pnt.prj" & vbCrLf, boxes(1))
        Assert.Contains("0 out of 3 polyline features", boxes(2))
        Assert.Equal("old", File.ReadAllText(sBase & "_ply.shp"))
        ' The old in_pnt.prj was deleted and new point files were written, two features under the
        ' free edition.
        Assert.Equal(2, Kml.ReadBack(sBase & "_pnt.shp").Length)
    End Sub

    <Fact>
    Public Sub ATypeSetToNoneIsNotWritten()
        Dim sKml As String = Kml.Write("in.kml", Kml.ThreeOfEach)
        Ui.Prepare(sKml)
        ' Index 0 sets the polylines to none, while the points keep their default.
        Ui.Run(Sub() Main.cboPlyType.SelectedIndex = 0)

        Dim boxes As List(Of String) = Ui.Convert()

        Assert.Contains("0 out of 3 polyline features", boxes.Single())
        Assert.DoesNotContain(Outputs(Path.GetDirectoryName(sKml)), Function(f) f.StartsWith("in_ply"))
        ' Removing the extension gives the base name, so "in.kml" becomes "in" and the point file
        ' is in_pnt.shp.
        Assert.Equal(2, Kml.ReadBack(Path.ChangeExtension(sKml, Nothing) & "_pnt.shp").Length)
    End Sub
End Class
