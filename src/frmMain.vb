' Converts a KML or KMZ file chosen on the form into shapefiles: one polyline file built from
' LineString elements and one point file built from Point elements. The results can be shown in a
' separate map viewer form. btnConvertKML_Click drives the run: it checks the options, unpacks a
' KMZ through UnZipMyFileSharp, reads the namespace with GetTheNameSpace and loads the XML with
' that namespace bound to the prefix "g". It then asks DelFileColl before overwriting earlier
' output, writes each shapefile with the columns from AddFields, and loads layers into the viewer
' via AddBaseSHPs and the colour helpers. EnObj locks the inputs during a run, the combo handlers
' keep the Z, projection and map options in step with each chosen type, and bProgIsFullVer, set at
' load, gates the 3D types and caps each type at two features when False.
Imports MapWinGIS
Imports System.IO
Imports System.Xml

Public Class frmMain
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        frmInfo.ShowDialog()
    End Sub
    ''' <summary>
    ''' Only a dialog closed with OK changes anything. The old result list, the limited-version
    ''' notice and both progress bars are then cleared so they do not describe a file other than the
    ''' new path; Cancel leaves everything as it was.
    ''' </summary>
    Private Sub btnBrowseKML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseKML.Click
        Try
            Dim dlgOFD As New OpenFileDialog
            dlgOFD.Title = "Browse to a KML/KMZ file...."
            dlgOFD.Filter = "KML/KMZ files (*.kml;*.kmz)|*.kml;*.kmz|KML files (*.kml)|*.kml|KMZ files (*.kmz)|*.kmz|All files (*.*)|*.*"
            dlgOFD.FilterIndex = 1
            Dim result As DialogResult
            result = dlgOFD.ShowDialog
            If result = DialogResult.OK Then
                lvwData.Items.Clear()
                lblMsg.Visible = False
                pgrFeatures.Value = 0
                pgrVertices.Value = 0
                txtKMLFile.Text = dlgOFD.FileName
            End If
        Catch ex As Exception
            Console.Write(ex.GetBaseException.ToString & ex.ToString)
            MsgBox("An error has occurred." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' One conversion run on the UI thread. Application.DoEvents calls keep the window painting
    ''' while EnObj(False) stops a second run from starting meanwhile. Every failure, including
    ''' those raised with Err.Raise below, ends in the two Catch blocks, which close the map viewer
    ''' and show the message.
    ''' </summary>
    Private Sub btnConvertKML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertKML.Click
        Try
            Dim dtStart As DateTime
            Dim dtEnd As DateTime
            ' Z factor and pad for each type; a vertex altitude is stored as altitude * factor +
            ' pad. The defaults 1 and 0 leave altitudes unchanged, and they stay in force unless a
            ' 3D type is selected.
            Dim sngZfacPoly As Single, sngZpadPoly As Single, sngZfacPoint As Single, sngZpadPoint As Single
            Dim fs As FileStream
            Dim sr As StreamReader
            Dim xmlr As XmlTextReader
            Dim nDoc As XmlDocument
            Dim Namespc As String, sNsParts() As String, nls As XmlNodeList, nlt As XmlNodeList, nl As XmlNode, nName As XmlNode, nAltMode As XmlNode
            Dim shpPoly As Shapefile, shpPoint As Shapefile
            Dim strExt As String, strPathKML As String, strPathPoly As String, strPathPoint As String, ns As XmlNamespaceManager, strRelativeVer As String, response As MsgBoxResult
            ' Counts of LineString (Ls) and Point (Ts) elements in the file and their sum. The
            ' final message compares them with the shapes actually written, held in lngNumShpLs
            ' and lngNumShpTs.
            Dim lngNumFeaInFileLs As Integer, lngNumFeaInFileTs As Integer, lngNumFeaInFile As Integer
            Dim lngNumShpLs As Integer, lngNumShpTs As Integer
            nDoc = New XmlDocument
            shpPoly = New Shapefile
            shpPoint = New Shapefile
            strPathPoly = ""
            strPathPoint = ""
            lngNumShpLs = 0
            lngNumShpTs = 0
            ' Start time for the elapsed-seconds figure in the title of the final message.
            dtStart = Now
            Me.Cursor = Cursors.WaitCursor
            lblMsg.Visible = False
            ' The inputs stay disabled until the Finally block; several early exits below also
            ' call EnObj(True) themselves.
            EnObj(False)
            lvwData.Items.Clear()
            pgrFeatures.Value = 0
            pgrVertices.Value = 0

            sngZfacPoly = 1.0!
            sngZpadPoly = 0.0!
            sngZfacPoint = 1.0!
            sngZpadPoint = 0.0!

            ' Index 0 of a type combo means that type is not converted, so both at 0 leaves
            ' nothing to do.
            If cboPlyType.SelectedIndex = 0 And cboPntType.SelectedIndex = 0 Then
                MsgBox("You must select at least one feature type to convert.", MsgBoxStyle.Exclamation, "Select Feature Types")
                EnObj(True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Index 2 is the 3D (Z) shapefile type. The combo handlers already fall back to 1 in
            ' the limited version, and this check enforces the same rule at conversion time.
            If bProgIsFullVer = False And (cboPlyType.SelectedIndex = 2 Or cboPntType.SelectedIndex = 2) Then
                MsgBox("The 3D shapefile option is available in the KML Feature Extractor Plus version." & vbCrLf & _
                    "Consider upgrading to KML Feature Extractor Plus.", _
                    MsgBoxStyle.Information, "3D Shapefiles")
                EnObj(True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' The text boxes of a type are validated only when that type is 3D, but all four
            ' values are read once either type is 3D. GetTxtVal receives 1 as the default for a
            ' factor and 0 for a pad.
            If cboPlyType.SelectedIndex = 2 Or cboPntType.SelectedIndex = 2 Then
                If cboPlyType.SelectedIndex = 2 Then
                    ' Check Z facts
                    If IsNumeric(txtPlyZfac.Text) = False Then
                        Err.Raise(vbObjectError + 400, , "Invalid input for Polyline Z factor.")
                    End If
                    If IsNumeric(txtPlyZPad.Text) = False Then
                        Err.Raise(vbObjectError + 400, , "Invalid input for Polyline Z pad.")
                    End If
                End If
                If cboPntType.SelectedIndex = 2 Then
                    ' Check z facts
                    If IsNumeric(txtPntZfac.Text) = False Then
                        Err.Raise(vbObjectError + 400, , "Invalid input for Point Z factor.")
                    End If
                    If IsNumeric(txtPntZPad.Text) = False Then
                        Err.Raise(vbObjectError + 400, , "Invalid input for Point Z pad.")
                    End If
                End If
                sngZfacPoly = GetTxtVal(txtPlyZfac, 1.0!)
                sngZpadPoly = GetTxtVal(txtPlyZPad, 0.0!)
                sngZfacPoint = GetTxtVal(txtPntZfac, 1.0!)
                sngZpadPoint = GetTxtVal(txtPntZPad, 0.0!)
            End If
            ' A viewer still open from an earlier run is emptied first, so it never shows layers
            ' of a previous file while this one is processed.
            If frmMapViewer.Visible Then
                With frmMapViewer
                    .Text = "Map Viewer (Shapefile from KML" & "0.0" & ")"
                    .txtSHPply.Text = ""
                    .txtSHPply.Refresh()
                    .txtSHPpnt.Text = ""
                    .txtSHPpnt.Refresh()
                    .mapMain.RemoveAllLayers()
                    .mapMain.Refresh()
                    .Refresh()
                End With
            End If

            strPathKML = txtKMLFile.Text

            ' The path comes from the text box, which can be typed or set from the command line
            ' and not only from Browse, so existence and extension are checked here.
            If Not File.Exists(strPathKML) Then
                Err.Raise(vbObjectError + 500, , "File does not exist.")
            End If

            ' The comparison is upper-cased, so ".kmz" and ".KMZ" both pass; a name without an
            ' extension yields "" and is rejected.
            strExt = Path.GetExtension(strPathKML).ToUpper
            If strExt <> ".KML" And strExt <> ".KMZ" Then
                Err.Raise(vbObjectError + 530, , "Invalid extension [" & strExt & "]. Only KML and KMZ are allowed.")
            End If

            Dim outputFile As String = ""

            ' A KMZ is a zip archive. Its KML is extracted to a file with the same folder and base
            ' name and the extension sTmpExt, and that path then replaces strPathKML for every
            ' later step, including the names of the output shapefiles.
            If strExt = ".KMZ" Then
                ' Unzip the file
                outputFile = Path.ChangeExtension(strPathKML, sTmpExt)
                ' The extraction would overwrite an existing file at that path, so the user must
                ' agree. No, Cancel or Enter (No is the default button) end the run.
                If IO.File.Exists(outputFile) Then
                    response = MsgBox("In order to process a KMZ file the following must be deleted:" & vbCrLf & vbCrLf & _
                         outputFile & vbCrLf + vbCrLf + "Is it ok to delete this file?", _
                         MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "Delete file?")
                    If response = MsgBoxResult.Yes Then
                        If IO.File.Exists(outputFile) Then IO.File.Delete(outputFile)
                    Else
                        EnObj(True)
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
                ' UnZipMyFileSharp returns False when the archive cannot be opened or holds no
                ' non-empty .kml entry; both cases end here with error 540.
                If UnZipMyFileSharp(strPathKML) Then
                    strPathKML = outputFile
                Else
                    Err.Raise(vbObjectError + 540, , "There was an error in processing the KMZ file.")
                End If
            End If

            ' FileMode.Open requires the file to exist. The StreamReader over the FileStream lets
            ' XmlTextReader work on decoded text.
            fs = New FileStream(strPathKML, FileMode.Open)
            sr = New StreamReader(fs)

            xmlr = New XmlTextReader(sr)
            ' With no resolver, external DTDs or entities referenced by the document are not
            ' fetched while it loads.
            xmlr.XmlResolver = Nothing
            Try
                nDoc.Load(xmlr)
            Finally
                ' Load has read the whole document into memory, or failed on it, so the stream
                ' can be closed here.
                fs.Close()
            End Try

            Namespc = ""
            strRelativeVer = "0.0"
            ns = New XmlNamespaceManager(nDoc.NameTable)

            ' The namespace is read from the raw text and not from the loaded DOM. An empty result
            ' means the root tag was not recognised near the start of the file.
            Namespc = GetTheNameSpace(strPathKML)
            If Namespc = "" Then
                ' Like the KMZ prompt, this is a Yes/No/Cancel box with No as the default, and
                ' only Yes goes on. Any early Exit Sub still passes through the Finally block, which
                ' re-enables the controls.
                response = MsgBox("This does not appear to be a valid KML/KMZ file." & vbCrLf & _
                    "Do you want to attempt to process it anyway?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton2 + _
                    MsgBoxStyle.Question, "Invalid KML/KMZ")
                If response <> MsgBoxResult.Yes Then Exit Sub
            End If

            ' "http://earth.google.com/kml/2.0" international version
            ' "http://earth.google.com/kml/2.0" end user version (located in Japan)
            ' "http://www.opengis.net/kml/2.2"  referenced in DTD
            ' "http://earth.google.com/kml/2.1" ?
            ' "http://earth.google.com/kml/2.2"  referenced in DTD
            sNsParts = Split(Namespc, "/")

            ' A file processed without a namespace keeps the version "0.0".
            If sNsParts.Length > 4 Then strRelativeVer = sNsParts(4)

            ' Every XPath below uses the prefix "g", so elements match only when their namespace
            ' equals Namespc exactly. A file in another namespace finds no features and ends at
            ' the empty check below.
            ns.AddNamespace("g", Namespc)

            'Now add the namespace to the nodelist.  We'll put all the point
            'nodes in the Shape
            nls = nDoc.SelectNodes("//g:LineString", ns)
            ' "//" searches the whole document, so LineStrings inside folders or multi-geometries
            ' are all found, and each becomes a separate shape.
            lngNumFeaInFileLs = nls.Count

            nlt = nDoc.SelectNodes("//g:Point", ns)
            lngNumFeaInFileTs = nlt.Count

            ' The sum serves only the empty check. A file with just one kind still proceeds, and a
            ' kind whose combo is 0 is skipped further down.
            lngNumFeaInFile = lngNumFeaInFileLs + lngNumFeaInFileTs

            ' Reached when neither kind occurs, which includes a namespace that did not match the
            ' elements.
            If lngNumFeaInFile <= 0 Then
                EnObj(True)
                Me.Cursor = Cursors.Default
                MsgBox("The KML/KMZ file did not contain any polyline or point features." & vbCrLf & _
                    "Or the KML/KMZ version is not supported.", _
                    MsgBoxStyle.Exclamation, "No features detected")
                EnObj(True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Lets the cleared list and bars repaint before the loops start.
            Application.DoEvents()

            ' These stay False when a type is not selected, has no features, or the user declines
            ' in DelFileColl. They decide later whether the map is shown and whether the message
            ' says the file was converted.
            Dim bPolyDone As Boolean
            Dim bPntDone As Boolean

            ' Runs only when the file has LineStrings and the polyline type is not index 0.
            If lngNumFeaInFileLs > 0 And cboPlyType.SelectedIndex <> 0 Then
                ' Need to do POLYLINES
                Dim strBase As String
                ' The "_ply" suffix keeps the polyline set apart from the "_pnt" point set made
                ' from the same file.
                strBase = GetFullFileNameWoExt(strPathKML) & "_ply"
                ' False means the user refused to delete the earlier output. The GoTo then skips
                ' all remaining polyline work, including setting the bars to 100.
                bPolyDone = DelFileColl(strBase, "POLYLINES")
                If bPolyDone = False Then GoTo SkipPolylines
                strPathPoly = strBase & ".shp"
                Const strExtDBF As String = ".dbf"
                Const strExtSHX As String = ".shx"
                Const strExtPRJ As String = ".prj"
                Const strExtSHPXML As String = ".shp.xml"
                Const strExtSBN As String = ".sbn"
                Const strExtSBX As String = ".sbx"
                Dim strPlyDbf As String, strPlyShx As String, strPlyPrj As String, strPlyXml As String
                Dim strPlySbn As String, strPlySbx As String
                strPlyDbf = strBase & strExtDBF
                strPlyShx = strBase & strExtSHX
                strPlyPrj = strBase & strExtPRJ
                strPlyXml = strBase & strExtSHPXML
                strPlySbn = strBase & strExtSBN
                strPlySbx = strBase & strExtSBX

                ' The sidecar files are deleted again right before CreateNew, so no older .prj,
                ' index or metadata file is left beside the new shapefile. With the WGS84 box
                ' cleared, no .prj exists afterwards.
                If IO.File.Exists(strPathPoly) Then IO.File.Delete(strPathPoly)
                If IO.File.Exists(strPlyDbf) Then IO.File.Delete(strPlyDbf)

                If IO.File.Exists(strPlyShx) Then IO.File.Delete(strPlyShx)
                If IO.File.Exists(strPlyPrj) Then IO.File.Delete(strPlyPrj)
                If IO.File.Exists(strPlyXml) Then IO.File.Delete(strPlyXml)
                If IO.File.Exists(strPlySbn) Then IO.File.Delete(strPlySbn)
                If IO.File.Exists(strPlySbx) Then IO.File.Delete(strPlySbx)


                ' The file type chosen here matches the type set on each Shape below: POLYLINEZ
                ' for index 2, POLYLINE otherwise.
                If cboPlyType.SelectedIndex = 2 Then
                    If shpPoly.CreateNew(strPathPoly, ShpfileType.SHP_POLYLINEZ) = False Then
                        Err.Raise(vbObjectError + 300, , shpPoly.ErrorMsg(shpPoly.LastErrorCode))
                    End If
                Else
                    If shpPoly.CreateNew(strPathPoly, ShpfileType.SHP_POLYLINE) = False Then
                        Err.Raise(vbObjectError + 300, , shpPoly.ErrorMsg(shpPoly.LastErrorCode))
                    End If
                End If
                ' Shapes and table must both be in edit mode before columns or shapes are
                ' inserted. AddFields creates the five columns whose indices 0 to 4 are used by
                ' EditCellValue below.
                shpPoly.StartEditingShapes()
                shpPoly.StartEditingTable()
                AddFields(shpPoly)

                Dim nCtr As Integer
                nCtr = 0
                ' nCtr serves as both shape index and row index, so geometry and attributes stay
                ' aligned. It grows only after a feature is complete, and any failure ends the
                ' whole run.
                For Each nl In nls
                    ' In the limited version at most two features per type are written; the final
                    ' message then reports, for instance, "2 out of 9".
                    If bProgIsFullVer = False And nCtr >= 2 Then
                        ' Let's do the first 2 only
                        Exit For
                    End If
                    ' Yields to the message loop on features 0, 5, 10 and so on, keeping the
                    ' window responsive without the cost of doing it on every feature.
                    If nCtr Mod 5 = 0 Then Application.DoEvents()
                    Dim strFeatName As String
                    ' The name is looked up on the element that holds the geometry and, failing
                    ' that, one level higher. This covers a geometry nested one level deeper in
                    ' its Placemark, as inside a MultiGeometry; "N/A" fills the cell otherwise.
                    nName = nl.ParentNode.SelectSingleNode("./g:name", ns)
                    If Not nName Is Nothing Then
                        strFeatName = nName.InnerText
                    Else
                        nName = nl.ParentNode.ParentNode.SelectSingleNode("./g:name", ns)
                        If Not nName Is Nothing Then
                            strFeatName = nName.InnerText
                        Else
                            strFeatName = "N/A"
                        End If
                    End If

                    Dim nSnippet As System.Xml.XmlNode
                    ' Snippet and description are read only from the direct parent, so a geometry
                    ' nested one level deeper gets "N/A" for them even when its Placemark has
                    ' them.
                    nSnippet = nl.ParentNode.SelectSingleNode("./g:Snippet", ns)
                    Dim strSnippet As String
                    If Not nSnippet Is Nothing Then
                        strSnippet = nSnippet.InnerText
                    Else
                        strSnippet = "N/A"
                    End If
                    Console.WriteLine(nCtr & " Snippet: " & strSnippet)

                    Dim nDescription As System.Xml.XmlNode
                    nDescription = nl.ParentNode.SelectSingleNode("./g:description", ns)
                    Dim strDescription As String
                    If Not nDescription Is Nothing Then
                        strDescription = nDescription.InnerText
                    Else
                        strDescription = "N/A"
                    End If
                    Console.WriteLine(nCtr & " description: " & strDescription)

                    ' altitudeMode is looked up as a child of the LineString itself, not of its
                    ' Placemark.
                    nAltMode = nl.SelectSingleNode("./g:altitudeMode", ns)
                    Dim strALTmode As String
                    If Not nAltMode Is Nothing Then
                        strALTmode = nAltMode.InnerText
                    Else
                        strALTmode = "N/A"
                    End If

                    Dim lvi As ListViewItem
                    ' The list shows a 1-based number while the table ID is the 0-based nCtr, so
                    ' list entry 3 has ID 2.
                    lvi = lvwData.Items.Add("Polyline")
                    lvi.SubItems.Add(nCtr + 1)
                    lvi.SubItems.Add(strFeatName)
                    lvi.SubItems.Add(strDescription)
                    lvi.SubItems.Add(strSnippet)
                    lvi.SubItems.Add(strALTmode)

                    ' Scrolls so the newest row stays visible during the run.
                    lvwData.TopItem = lvi
                    lvwData.Refresh()

                    Dim coords As String, arrPair() As String, shp As Shape, ptc As Point
                    ' A LineString without a coordinates child makes SelectSingleNode return
                    ' Nothing, and reading InnerText then throws; the general Catch ends the whole
                    ' run.
                    coords = nl.SelectSingleNode("./g:coordinates", ns).InnerText.Trim()
                    shp = New Shape
                    If cboPlyType.SelectedIndex = 2 Then
                        shp.ShapeType = ShpfileType.SHP_POLYLINEZ
                    Else
                        shp.ShapeType = ShpfileType.SHP_POLYLINE
                    End If

                    ' Tuples are separated by any white space (spaces, tabs, line breaks). Runs of
                    ' it leave empty tokens, which the check below skips. Each token is
                    ' "lon,lat[,alt]".
                    arrPair = coords.Split()
                    Dim I As Integer

                    ' The vertex bar restarts for each feature. After every token it is set to (I
                    ' + 1) / count * 100, rounded to an Integer, so with 3 tokens it reads 33, 67
                    ' and 100.
                    pgrVertices.Value = 0
                    Dim xx As Single, yy As Single, zz As Single, arrPt() As String
                    For I = 0 To arrPair.Length - 1
                        arrPair(I) = arrPair(I).Trim
                        If arrPair(I) <> "" Then
                            If I Mod 5 = 0 Then Application.DoEvents()
                            ' The token "-122.08,37.42,15" gives three parts. A token with a
                            ' single part makes arrPt(1) fail and ends the run, and parts beyond
                            ' the third are ignored.
                            arrPt = Split(arrPair(I), ",")
                            ' KML lists longitude first, so x is longitude and y is latitude. Its numbers
                            ' always use a dot, whatever the locale, so they are read invariantly.
                            xx = Single.Parse(arrPt(0), Globalization.CultureInfo.InvariantCulture)
                            yy = Single.Parse(arrPt(1), Globalization.CultureInfo.InvariantCulture)
                            ptc = New Point
                            ptc.x = xx
                            ptc.y = yy
                            ' Z is set only when an altitude is present, so "lon,lat" tokens keep
                            ' the point's default Z. Example: altitude 120 with factor 2 and pad 5
                            ' is stored as 245.
                            If arrPt.Length >= 3 Then
                                zz = Single.Parse(arrPt(2), Globalization.CultureInfo.InvariantCulture)
                                ptc.Z = (zz * sngZfacPoly) + sngZpadPoly
                            End If
                            ' A False return becomes error 320, carrying the library's message for
                            ' its last error code.
                            If shp.InsertPoint(ptc, I) = False Then
                                Err.Raise(vbObjectError + 320, , shp.ErrorMsg(shp.LastErrorCode))
                            End If
                        End If
                        ' Update progress bar
                        pgrVertices.Value = ((I + 1) / arrPair.Length) * 100
                    Next

                    ' The finished shape is inserted at index nCtr, which equals the number of
                    ' shapes inserted so far, so shapes are appended in document order.
                    If shpPoly.EditInsertShape(shp, nCtr) = False Then
                        Err.Raise(vbObjectError + 330, , shpPoly.ErrorMsg(shpPoly.LastErrorCode))
                        ' error adding shape to shapefile
                    End If

                    ' Column 0 receives the 0-based counter; columns 1 to 4 receive the texts
                    ' gathered above, or "N/A" where absent.
                    shpPoly.EditCellValue(0, nCtr, nCtr)
                    shpPoly.EditCellValue(1, nCtr, strFeatName)
                    shpPoly.EditCellValue(2, nCtr, strDescription)
                    shpPoly.EditCellValue(3, nCtr, strSnippet)
                    shpPoly.EditCellValue(4, nCtr, strALTmode)

                    ' Update progress bar
                    pgrFeatures.Value = ((nCtr + 1) / lngNumFeaInFileLs) * 100
                    ' Incremented after the feature bar update just above. That update gives (1 +
                    ' 1) / 8 * 100 = 25 for the second of 8 LineStrings. In the limited version
                    ' the bar stops at 25 and jumps to 100 after the loop.
                    nCtr += 1

                Next
                ' Edit mode is ended, which commits the edits, before the count is read and the
                ' file is closed.
                shpPoly.StopEditingShapes()
                shpPoly.StopEditingTable()

                ' This is the number of shapes actually written. It is smaller than
                ' lngNumFeaInFileLs when the limited version stopped early.
                lngNumShpLs = shpPoly.NumShapes


                ' Closing completes the files on disk. The same object is opened again from disk
                ' if the layer is put on the map.
                shpPoly.Close()

                ' Written after Close, beside the .shp with the same base name. The .prj declares
                ' a geographic WGS 1984 system in degrees, which matches the raw longitude and
                ' latitude values stored.
                If Me.chkDoPlyWGS84.Checked = True Then
                    ' Create .prj file
                    Using sw As StreamWriter = New StreamWriter(strPlyPrj)
                        ' One line of well-known text; WriteLine appends a single line ending.
                        sw.WriteLine("GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]")
                        ' *** Dont add a empty row after
                        sw.Close()
                    End Using
                End If
            End If

            ' Also reached when there are no LineStrings or polylines are not selected. The GoTo
            ' taken after a refused deletion jumps past these two lines.
            pgrFeatures.Value = 100
            pgrVertices.Value = 100
SkipPolylines:
            Application.DoEvents()


            ' Same sequence as for polylines, using the point options, the "_pnt" suffix and the
            ' Point node list.
            If lngNumFeaInFileTs > 0 And cboPntType.SelectedIndex <> 0 Then

                pgrFeatures.Value = 0
                pgrVertices.Value = 0

                ' Need to do POINTS
                Dim strPntBase As String
                strPntBase = GetFullFileNameWoExt(strPathKML) & "_pnt"
                ' Refusing here skips only the points; a polyline shapefile already written stays.
                bPntDone = DelFileColl(strPntBase, "POINTS")
                If bPntDone = False Then GoTo SkipPoints
                strPathPoint = strPntBase & ".shp"
                Const strPntExtDBF As String = ".dbf"
                Const strPntExtSHX As String = ".shx"
                Const strPntExtPRJ As String = ".prj"
                Const strPntExtSHPXML As String = ".shp.xml"
                Const strPntExtSBN As String = ".sbn"
                Const strPntExtSBX As String = ".sbx"
                Dim strPntDbf As String, strPntShx As String, strPntPrj As String, strPntXml As String
                Dim strPntSbn As String, strPntSbx As String
                strPntDbf = strPntBase & strPntExtDBF
                strPntShx = strPntBase & strPntExtSHX
                strPntPrj = strPntBase & strPntExtPRJ
                strPntXml = strPntBase & strPntExtSHPXML
                strPntSbn = strPntBase & strPntExtSBN
                strPntSbx = strPntBase & strPntExtSBX

                If IO.File.Exists(strPathPoint) Then IO.File.Delete(strPathPoint)
                If IO.File.Exists(strPntDbf) Then IO.File.Delete(strPntDbf)
                If IO.File.Exists(strPntShx) Then IO.File.Delete(strPntShx)
                If IO.File.Exists(strPntPrj) Then IO.File.Delete(strPntPrj)
                If IO.File.Exists(strPntXml) Then IO.File.Delete(strPntXml)
                If IO.File.Exists(strPntSbn) Then IO.File.Delete(strPntSbn)
                If IO.File.Exists(strPntSbx) Then IO.File.Delete(strPntSbx)

                If cboPntType.SelectedIndex = 2 Then
                    If shpPoint.CreateNew(strPathPoint, ShpfileType.SHP_POINTZ) = False Then
                        Err.Raise(vbObjectError + 300, , shpPoint.ErrorMsg(shpPoint.LastErrorCode))
                    End If
                Else
                    If shpPoint.CreateNew(strPathPoint, ShpfileType.SHP_POINT) = False Then
                        Err.Raise(vbObjectError + 300, , shpPoint.ErrorMsg(shpPoint.LastErrorCode))
                    End If
                End If

                ' Edit mode and the five columns are set up exactly as for polylines.
                shpPoint.StartEditingShapes()
                shpPoint.StartEditingTable()
                AddFields(shpPoint)

                Dim nCtr As Integer
                nCtr = 0
                ' Each Point element becomes its own shape with its own row. nCtr restarts at 0,
                ' so point IDs start at 0 independently of the polylines.
                For Each nl In nlt
                    If bProgIsFullVer = False And nCtr >= 2 Then
                        ' Let's do the first 2 only
                        Exit For
                    End If
                    If nCtr Mod 5 = 0 Then Application.DoEvents()
                    Dim strFeatName As String
                    ' Name, snippet, description and altitude mode are gathered exactly as in the
                    ' polyline loop, with the same parent-then-grandparent rule for the name.
                    nName = nl.ParentNode.SelectSingleNode("./g:name", ns)
                    If Not nName Is Nothing Then
                        strFeatName = nName.InnerText
                    Else
                        nName = nl.ParentNode.ParentNode.SelectSingleNode("./g:name", ns)
                        If Not nName Is Nothing Then
                            strFeatName = nName.InnerText
                        Else
                            strFeatName = "N/A"
                        End If
                    End If

                    Dim nSnippet As System.Xml.XmlNode
                    nSnippet = nl.ParentNode.SelectSingleNode("./g:Snippet", ns)
                    Dim strSnippet As String
                    If Not nSnippet Is Nothing Then
                        strSnippet = nSnippet.InnerText
                    Else
                        strSnippet = "N/A"
                    End If
                    Console.WriteLine(nCtr & " Snippet: " & strSnippet)

                    Dim nDescription As System.Xml.XmlNode
                    nDescription = nl.ParentNode.SelectSingleNode("./g:description", ns)
                    Dim strDescription As String
                    If Not nDescription Is Nothing Then
                        strDescription = nDescription.InnerText
                    Else
                        strDescription = "N/A"
                    End If
                    Console.WriteLine(nCtr & " description: " & strDescription)

                    nAltMode = nl.SelectSingleNode("./g:altitudeMode", ns)
                    Dim strALTmode As String
                    If Not nAltMode Is Nothing Then
                        strALTmode = nAltMode.InnerText
                    Else
                        strALTmode = "N/A"
                    End If

                    Dim lvi As ListViewItem
                    lvi = lvwData.Items.Add("Point")
                    lvi.SubItems.Add(nCtr + 1)
                    lvi.SubItems.Add(strFeatName)
                    lvi.SubItems.Add(strDescription)
                    lvi.SubItems.Add(strSnippet)
                    lvi.SubItems.Add(strALTmode)

                    lvwData.TopItem = lvi
                    lvwData.Refresh()

                    Dim coords As String, arrPair() As String, shp As Shape, ptc As Point
                    ' As with LineStrings, a Point lacking a coordinates child throws here and
                    ' ends the run.
                    coords = nl.SelectSingleNode("./g:coordinates", ns).InnerText.Trim()
                    shp = New Shape
                    If cboPntType.SelectedIndex = 2 Then
                        shp.ShapeType = ShpfileType.SHP_POINTZ
                    Else
                        shp.ShapeType = ShpfileType.SHP_POINT
                    End If

                    ' A Point normally holds a single tuple, so each shape gets one vertex. Any
                    ' further tuples are inserted into the same shape.
                    arrPair = coords.Split()
                    Dim I As Integer

                    pgrVertices.Value = 0
                    Dim xx As Single, yy As Single, zz As Single, arrPt() As String
                    For I = 0 To arrPair.Length - 1
                        arrPair(I) = arrPair(I).Trim
                        If arrPair(I) <> "" Then
                            If I Mod 5 = 0 Then Application.DoEvents()
                            arrPt = Split(arrPair(I), ",")
                            xx = Single.Parse(arrPt(0), Globalization.CultureInfo.InvariantCulture)
                            yy = Single.Parse(arrPt(1), Globalization.CultureInfo.InvariantCulture)
                            ptc = New Point
                            ptc.x = xx
                            ptc.y = yy
                            ' Uses the point Z factor and pad, which are separate from the
                            ' polyline values.
                            If arrPt.Length >= 3 Then
                                zz = Single.Parse(arrPt(2), Globalization.CultureInfo.InvariantCulture)
                                ptc.Z = (zz * sngZfacPoint) + sngZpadPoint
                            End If
                            If shp.InsertPoint(ptc, I) = False Then
                                Err.Raise(vbObjectError + 320, , shp.ErrorMsg(shp.LastErrorCode))
                            End If
                        End If
                        ' Update progress bar
                        pgrVertices.Value = ((I + 1) / arrPair.Length) * 100
                    Next
                    ' Shapes are appended at nCtr, in document order, so shape and row indices
                    ' match.
                    If shpPoint.EditInsertShape(shp, nCtr) = False Then
                        Err.Raise(vbObjectError + 330, , shpPoint.ErrorMsg(shpPoint.LastErrorCode))
                        ' error adding shape to shapefile
                    End If

                    ' Same column layout as the polyline table: counter, name, description,
                    ' snippet, altitude mode.
                    shpPoint.EditCellValue(0, nCtr, nCtr)
                    shpPoint.EditCellValue(1, nCtr, strFeatName)
                    shpPoint.EditCellValue(2, nCtr, strDescription)
                    shpPoint.EditCellValue(3, nCtr, strSnippet)
                    shpPoint.EditCellValue(4, nCtr, strALTmode)

                    ' Update progress bar
                    pgrFeatures.Value = ((nCtr + 1) / lngNumFeaInFileTs) * 100
                    nCtr += 1
                Next
                ' Edits are committed before NumShapes is read and the file is closed.
                shpPoint.StopEditingShapes()
                shpPoint.StopEditingTable()

                lngNumShpTs = shpPoint.NumShapes


                shpPoint.Close()
                ' As for polylines, the .prj is written only after the shapefile is closed.
                If Me.chkDoPntWGS84.Checked = True Then
                    ' Create .prj file
                    Using sw As StreamWriter = New StreamWriter(strPntPrj)
                        sw.WriteLine("GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]")
                        ' *** Dont add a empty row after
                        sw.Close()
                    End Using
                End If
            End If

            pgrFeatures.Value = 100
            pgrVertices.Value = 100
SkipPoints:

            ' Drops the reference to the loaded document once every value has been read from it.
            nDoc = Nothing

            ' Only a KMZ run created the extracted file; otherwise outputFile is still "".
            If strExt = ".KMZ" Then
                DelTmpFile(outputFile)
            End If


            ' The limited-version notice stays visible until the next Browse or Convert clears it.
            If bProgIsFullVer = False Then
                lblMsg.Visible = True
            End If


            ' The viewer is rebuilt only when at least one shapefile was written and at least one
            ' map box is ticked; otherwise a viewer emptied at the start stays empty.
            If lngNumFeaInFile > 0 And (bPolyDone = True Or bPntDone = True) And (chkDoPlyMapVis.Checked = True Or chkDoPntMapVis.Checked = True) Then
                ' Clearing all layers first means the base layers from AddBaseSHPs are added
                ' afresh on every run, before the result layers.
                frmMapViewer.mapMain.RemoveAllLayers()
                AddBaseSHPs()

                ' The map checkbox is hidden whenever the type is "None" (see the combo handlers).
                ' The Visible test therefore also requires that this feature type was selected, and
                ' the Done test that its shapefile was written (not skipped by DelFileColl).
                If lngNumFeaInFileLs > 0 And bPolyDone = True And chkDoPlyMapVis.Checked = True And chkDoPlyMapVis.Visible = True Then
                    With frmMapViewer
                        .txtSHPply.Text = strPathPoly
                        .btnFullPlyExt.Enabled = True
                        ' Reopens the shapefile written and closed above, now reading it from
                        ' disk.
                        shpPoly.Open(strPathPoly)
                        Dim iHandle1 As Integer
                        iHandle1 = .mapMain.AddLayer(shpPoly, True)
                        ' The layer handle is kept in the button's Tag so the viewer can find the
                        ' layer from that button.
                        .btnFullPlyExt.Tag = iHandle1
                        SetLineColor(iHandle1)
                        ' The map zooms to each result layer in turn, so when both are shown the
                        ' zoom to the point layer comes last.
                        .mapMain.ZoomToLayer(iHandle1)
                    End With
                Else
                    frmMapViewer.btnFullPlyExt.Enabled = False
                End If
                If lngNumFeaInFileTs > 0 And bPntDone = True And chkDoPntMapVis.Checked = True And chkDoPntMapVis.Visible = True Then
                    With frmMapViewer
                        .txtSHPpnt.Text = strPathPoint
                        .btnFullPntExt.Enabled = True
                        shpPoint.Open(strPathPoint)
                        Dim iHandle2 As Integer
                        iHandle2 = .mapMain.AddLayer(shpPoint, True)
                        .btnFullPntExt.Tag = iHandle2
                        SetPointColorAndSize(iHandle2)
                        .mapMain.ZoomToLayer(iHandle2)
                    End With
                Else
                    frmMapViewer.btnFullPntExt.Enabled = False
                End If

                frmMapViewer.rdbZoomIn.Checked = True
                frmMapViewer.Text = "Map Viewer (Shapefile from KML" & strRelativeVer & ")"
                frmMapViewer.Show()
            End If

            dtEnd = Now
            Dim strSec As String
            ' DateDiff counts whole seconds between the two times. The title says "second" for 1
            ' and "seconds" otherwise, as in "Done in 0 seconds".
            strSec = DateDiff(DateInterval.Second, dtStart, dtEnd)
            EnObj(True)
            Me.Cursor = Cursors.Default
            Dim strKMLext As String
            Dim strPart1 As String, strPart2 As String
            strKMLext = Replace(strExt, ".", "").ToUpper
            If lngNumFeaInFile > 0 Then
                ' Features were present but neither flag is set, so every selected type was
                ' skipped or refused and nothing was written.
                If bPolyDone = False And bPntDone = False Then
                    strPart1 = "The " & strKMLext & " file was not converted."
                    strPart2 = ""
                Else
                    strPart1 = "The " & strKMLext & " file was successfully converted." & vbCrLf
                    ' The limited version reports the same counts and appends an upgrade note.
                    If bProgIsFullVer = True Then
                        strPart2 = lngNumShpLs & " out of " & lngNumFeaInFileLs & " polyline features were found and added to a shapefile." & vbCrLf & _
                            lngNumShpTs & " out of " & lngNumFeaInFileTs & " point features were found and added to a shapefile."
                    Else
                        strPart2 = lngNumShpLs & " out of " & lngNumFeaInFileLs & " polyline features were found and added to a shapefile." & vbCrLf & _
                            lngNumShpTs & " out of " & lngNumFeaInFileTs & " point features were found and added to a shapefile." & vbCrLf & _
                            vbCrLf & _
                            "(Consider upgrading to KML Feature Extractor Plus)"
                    End If

                End If
            Else
                strPart1 = "The " & strKMLext & " file did not contain any features."
                strPart2 = ""
            End If
            MsgBox(strPart1 & strPart2, MsgBoxStyle.Information, "Done in " & strSec & IIf(strSec = 1, " second", " seconds"))

        Catch ex As System.Xml.XmlException
            ' Closing the viewer after a failure removes any partly loaded map. This branch covers
            ' malformed XML found by Load and adds advice on resaving the file.
            frmMapViewer.Close()
            EnObj(True)
            Me.Cursor = Cursors.Default
            MsgBox("An error has occurred in the processing." & vbCrLf & _
                ex.Message & vbCrLf + vbCrLf + _
                "Opening your KML/KMZ in the latest Google Earth and resaving it may" & vbCrLf + _
                "solve this error.", _
                MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        Catch ex As Exception
            frmMapViewer.Close()
            EnObj(True)
            Me.Cursor = Cursors.Default
            MsgBox("An error has occurred in the processing." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        Finally
            ' Runs after every exit from the Try, including each Exit Sub above, so the form is
            ' not left disabled or showing the wait cursor.
            EnObj(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' A single switch for every input on the form: False while converting, True afterwards. The
    ''' combo handlers separately decide which of these inputs are visible.
    ''' </summary>
    Private Sub EnObj(ByVal bs As Boolean)
        txtKMLFile.Enabled = bs
        btnBrowseKML.Enabled = bs
        btnConvertKML.Enabled = bs

        lblShpTypes.Enabled = bs

        cboPlyType.Enabled = bs
        cboPntType.Enabled = bs

        lblZfac.Enabled = bs
        lblZPad.Enabled = bs
        txtPlyZfac.Enabled = bs
        txtPlyZPad.Enabled = bs
        txtPntZfac.Enabled = bs
        txtPntZPad.Enabled = bs

        lblWGS84.Enabled = bs
        chkDoPlyWGS84.Enabled = bs
        chkDoPntWGS84.Enabled = bs

        lblMapVis.Enabled = bs
        chkDoPlyMapVis.Enabled = bs
        chkDoPntMapVis.Enabled = bs

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Adds the optional background layers from the Shapefiles folder under the program directory:
    ''' a country layer, shown with a light grey outline, and a grid layer, loaded hidden. A missing
    ''' file disables its viewer checkbox instead of causing a failure.
    ''' </summary>
    Private Sub AddBaseSHPs()
        Dim shpMain As Shapefile
        Dim sAPP As String


        sAPP = My.Application.Info.DirectoryPath
        sAPP = AddBackslash(sAPP)

        Dim sShpDir As String
        sShpDir = sAPP & "Shapefiles" & "\"

        ' Only the .shp file's existence is checked before Open.
        If IO.File.Exists(sShpDir & "world_adm0.shp") Then


            Dim iHandle As Integer
            shpMain = New Shapefile
            shpMain.Open(sShpDir & "world_adm0.shp")

            ' AddLayer returns the handle that the styling calls and the checkbox Tag below refer
            ' to.
            iHandle = frmMapViewer.mapMain.AddLayer(shpMain, True)

            SetPolygonOutlineColor(iHandle)

            ' A colour scheme file beside the country shapefile is applied when present. If
            ' LoadColSchemeFromFile returns False, the layer stays on the map with the grey
            ' outline.
            If IO.File.Exists(sShpDir & "world_adm0.mwleg") Then
                If LoadColSchemeFromFile(sShpDir & _
                    "world_adm0.mwleg", _
                    frmMapViewer.mapMain, iHandle, shpMain) = False Then
                    MsgBox("The color scheme file was not processed but the shapefile " & _
                        "will still be loaded.", MsgBoxStyle.Information, "Country Shapefile")

                End If
            End If

            ' The Tag keeps the layer handle so the viewer can toggle this layer from the
            ' checkbox.
            frmMapViewer.chkCountries.Checked = True
            frmMapViewer.chkCountries.Enabled = True
            frmMapViewer.chkCountries.Tag = iHandle
        Else
            frmMapViewer.chkCountries.Checked = False
            frmMapViewer.chkCountries.Enabled = False
        End If

        'Try to add lat/lon grid
        If IO.File.Exists(sShpDir & "latlong.shp") Then
            Dim iHandle As Integer
            Dim shpLatLon As Shapefile
            shpLatLon = New Shapefile
            shpLatLon.Open(sShpDir & "latlong.shp")
            iHandle = frmMapViewer.mapMain.AddLayer(shpLatLon, True)
            ' Hidden at first, which matches the unchecked box set just below.
            frmMapViewer.mapMain.LayerVisible(iHandle) = False
            frmMapViewer.chkLatLon.Checked = False
            frmMapViewer.chkLatLon.Enabled = True
            frmMapViewer.chkLatLon.Tag = iHandle
        Else
            frmMapViewer.chkLatLon.Checked = False
            frmMapViewer.chkLatLon.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Draws the result polylines in red.
    ''' </summary>
    Private Sub SetLineColor(ByVal lyHandle As Integer)
        With frmMapViewer

            ' VB's RGB packs red into the low byte, and the value is converted to the unsigned
            ' form the map property takes.
            .mapMain.ShapeLayerLineColor(lyHandle) = System.Convert.ToUInt32(RGB(255, 0, 0))

        End With
    End Sub
    ''' <summary>
    ''' Draws the result points as blue circles of size 8, distinct from the red polylines.
    ''' </summary>
    Private Sub SetPointColorAndSize(ByVal lyHandle As Integer)
        With frmMapViewer

            .mapMain.ShapeLayerPointColor(lyHandle) = System.Convert.ToUInt32(RGB(0, 0, 255))
            .mapMain.ShapeLayerPointSize(lyHandle) = 8
            .mapMain.ShapeLayerPointType(lyHandle) = tkPointType.ptCircle

        End With
    End Sub
    ''' <summary>
    ''' Light grey outlines keep the country layer visually in the background.
    ''' </summary>
    Private Sub SetPolygonOutlineColor(ByVal lyHandle As Integer)
        With frmMapViewer
            .mapMain.ShapeLayerLineColor(lyHandle) = ColorToUInteger(System.Drawing.Color.LightGray)
        End With
    End Sub


    ''' <summary>
    ''' Runs once at start: it chooses full or limited mode, sets the title, selects the 2D
    ''' shapefile type for both combos and takes a file path from the command line.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim NewMutex As Boolean
            Dim AppMtx As New System.Threading.Mutex(True, "Global\SydeRa_Software_KMLFeatureExtractor", NewMutex)
            bProgIsFullVer = QueryIsFullProgram()
            Call SetProgTitle(bProgIsFullVer)
            ' Setting the index raises SelectedIndexChanged, which hides the Z boxes and shows the
            ' WGS84 and map boxes for each type.
            Me.cboPlyType.SelectedIndex = 1
            Me.cboPntType.SelectedIndex = 1

            ' mnuHelpCont_Click later uses sAppPath to build the help file path.
            sAppPath = AddBackslash(My.Application.Info.DirectoryPath)
            ' One tooltip object serves all three buttons: 1 s before it shows, 5 s visible, 0.5 s
            ' between controls, and it also shows while the form is inactive.
            Dim oToolTip As New ToolTip
            oToolTip.AutoPopDelay = 5000
            oToolTip.InitialDelay = 1000
            oToolTip.ReshowDelay = 500
            oToolTip.ShowAlways = True

            oToolTip.SetToolTip(Me.btnBrowseKML, "Browse for a KML or KMZ file")
            oToolTip.SetToolTip(Me.btnConvertKML, "Extract the features of a KML/KMZ file" & vbCrLf & "and convert to shapefiles.")
            oToolTip.SetToolTip(Me.btnExit, "Exit the application")

            ' Load the kml file if associated from shell
            Dim sArgs() As String
            ' Element 0 is the program path, so a file passed on the command line, as when a .kml
            ' is opened through a file association, is element 1. Only an existing file is taken,
            ' and nothing is converted until Convert is clicked.
            sArgs = System.Environment.GetCommandLineArgs
            If sArgs Is Nothing = False And sArgs.Length >= 2 Then
                Dim sFileToShell As String
                sFileToShell = sArgs(1)
                If IO.File.Exists(sFileToShell) Then
                    txtKMLFile.Text = sFileToShell
                End If
            End If


        Catch ex As Exception
            ' A failure during start-up falls back to the limited mode.
            bProgIsFullVer = False
            MsgBox("An error has occurred in opening the application." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Asks before deleting the earlier output of one feature type. Returns True when none of the
    ''' eight files exists, or when the user agrees and they are deleted. Returns False, deleting
    ''' nothing, when the user declines. sType only names the feature type in the message.
    ''' </summary>
    Private Function DelFileColl(ByVal sBase As String, ByVal sType As String) As Boolean
        ' Eight slots, 0 to 7: seven shapefile-related files plus one with the sTmpExt extension.
        Dim sShpFiles(7) As String, bFilesExist(7) As Boolean
        Dim I As Integer, sMsg As String
        Dim response As MsgBoxResult
        sMsg = ""
        DelFileColl = False
        ' Each extension is appended to the base name, so a dotted name such as
        ' "C:\maps\route.v2_ply" gives "C:\maps\route.v2_ply.dbf".
        sShpFiles(0) = sBase & ".shp"
        sShpFiles(1) = sBase & ".dbf"
        sShpFiles(2) = sBase & ".shx"
        sShpFiles(3) = sBase & ".prj"
        sShpFiles(4) = sBase & ".shp.xml"
        sShpFiles(5) = sBase & ".sbn"
        sShpFiles(6) = sBase & ".sbx"
        sShpFiles(7) = sBase & sTmpExt
        ' Records which files exist, so the message lists only those names and only those are
        ' deleted later.
        For I = sShpFiles.GetLowerBound(0) To sShpFiles.GetUpperBound(0)
            If IO.File.Exists(sShpFiles(I)) Then
                bFilesExist(I) = True
                sMsg = sMsg & vbCrLf & Path.GetFileName(sShpFiles(I))
            Else
                bFilesExist(I) = False
            End If
        Next
        ' Shows the folder once, then each existing file name on its own line. No is the default
        ' button, so pressing Enter keeps the files.
        If sMsg <> "" Then
            response = MsgBox("In order to process the " & sType & ", the following must be deleted:" & vbCrLf + vbCrLf & _
                AddBackslash(Path.GetDirectoryName(sBase)) & vbCrLf & sMsg & vbCrLf + vbCrLf + _
                "Is it ok to delete these files and continue?", MsgBoxStyle.DefaultButton2 + _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete files?")
            If response = MsgBoxResult.Yes Then
                For I = sShpFiles.GetLowerBound(0) To sShpFiles.GetUpperBound(0)
                    If bFilesExist(I) = True Then
                        IO.File.Delete(sShpFiles(I))
                    End If
                Next
                DelFileColl = True
            Else
                DelFileColl = False
            End If

        Else
            ' Nothing to delete, so the caller may go on.
            DelFileColl = True
        End If
    End Function
    ''' <summary>
    ''' Finds the default namespace URI of the root kml element by scanning the start of the raw
    ''' file text, separately from any XML parsing. Returns "" when the tag is not found or anything
    ''' fails, such as an unreadable file.
    ''' </summary>
    Private Function GetTheNameSpace(ByVal sKML As String) As String
        Try
            Dim srMyFile As StreamReader
            Dim carrRes() As Char, iPosBegin As Integer, iPosEnd As Integer
            Dim strNamespace As String, arrStrNs() As String, iNumChars As Integer
            srMyFile = File.OpenText(sKML)
            ' ReDim with upper bound 100 allocates 101 characters. Read fills at most the first
            ' 100, and the rest stay null characters.
            ReDim carrRes(100)
            iNumChars = srMyFile.Read(carrRes, 0, 100)
            srMyFile.Close()
            ' The namespace is found only if "<kml xmlns=" falls within the first 100 characters
            ' read. Anything later, or any other attribute placed before xmlns, gives an empty
            ' result. The start tag itself may close after them. InStr and Mid are 1-based.
            iPosBegin = InStr(New String(carrRes), "<kml xmlns=")
            ' The tag was not found within the text read.
            If iPosBegin <= 0 Then
                Return ""
            Else
                ' Searches for the closing ">" from the start of the tag; without one, the end
                ' becomes the number of characters read.
                iPosEnd = InStr(iPosBegin, New String(carrRes), ">")
                If iPosEnd <= 0 Then
                    iPosEnd = iNumChars
                End If
            End If
            ' Example: for text beginning '<kml xmlns="U">', iPosBegin is 1 and iPosEnd is 15, so
            ' the tag is cut out exactly.
            strNamespace = Mid(New String(carrRes), iPosBegin, iPosEnd - iPosBegin + 1)
            ' Splitting on double quotes gives 'kml xmlns=', then U, then '>', so index 1 is the
            ' URI. With single quotes around the value there is no element 1, the access throws,
            ' and the Catch returns "".
            arrStrNs = Split(strNamespace, """")
            GetTheNameSpace = arrStrNs(1)
        Catch ex As Exception
            GetTheNameSpace = ""
        End Try
    End Function
    ''' <summary>
    ''' Adds the five attribute columns ID, NAME, DESCP, SNIPPET and ALTMODE at indices 0 to 4. The
    ''' conversion loops write cells by these indices, so the order matters. The table must already
    ''' be in edit mode, and a failed insert raises error 310.
    ''' </summary>
    Private Sub AddFields(ByVal shpfile As Shapefile)
        Dim fldAlt As Field, fldId As Field
        Dim fldNameFeat As Field, fldDescr As Field, fldSnippet As Field
        fldId = New Field
        fldId.Name = "ID"
        fldId.Type = FieldType.INTEGER_FIELD
        If shpfile.EditInsertField(fldId, 0) = False Then
            Err.Raise(vbObjectError + 310, , shpfile.ErrorMsg(shpfile.LastErrorCode))
        End If

        fldNameFeat = New Field
        fldNameFeat.Name = "NAME"
        fldNameFeat.Type = FieldType.STRING_FIELD
        If shpfile.EditInsertField(fldNameFeat, 1) = False Then
            Err.Raise(vbObjectError + 310, , shpfile.ErrorMsg(shpfile.LastErrorCode))
        End If

        fldDescr = New Field
        fldDescr.Name = "DESCP"
        fldDescr.Type = FieldType.STRING_FIELD
        If shpfile.EditInsertField(fldDescr, 2) = False Then
            Err.Raise(vbObjectError + 310, , shpfile.ErrorMsg(shpfile.LastErrorCode))
        End If

        fldSnippet = New Field
        fldSnippet.Name = "SNIPPET"
        fldSnippet.Type = FieldType.STRING_FIELD
        If shpfile.EditInsertField(fldSnippet, 3) = False Then
            Err.Raise(vbObjectError + 310, , shpfile.ErrorMsg(shpfile.LastErrorCode))
        End If

        fldAlt = New Field
        fldAlt.Name = "ALTMODE"
        fldAlt.Type = FieldType.STRING_FIELD
        If shpfile.EditInsertField(fldAlt, 4) = False Then
            Err.Raise(vbObjectError + 310, , shpfile.ErrorMsg(shpfile.LastErrorCode))
        End If

    End Sub
    Private Sub mnuWES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWES.Click
        Me.Cursor = Cursors.WaitCursor
        ' The wait cursor covers only the MyExec call that opens the website.
        Call MyExec("http://www.SydeRa.com")
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        frmRegUser.ShowDialog()
    End Sub
    ''' <summary>
    ''' Extracts the first .kml entry with a non-zero compressed size from a KMZ into a file beside
    ''' it with the sTmpExt extension, then returns True. It returns False for an archive that
    ''' cannot be opened (after a message box), an archive with no entries, one without such an
    ''' entry, or a failed copy.
    ''' </summary>
    Private Function UnZipMyFileSharp(ByVal sFullZipPathAndName As String) As Boolean
        Dim zf As ICSharpCode.SharpZipLib.Zip.ZipFile
        Dim strEntryName As String, output As String
        UnZipMyFileSharp = False
        ' This is the same path the caller computes as outputFile, so the caller reads exactly the
        ' file written here.
        output = IO.Path.ChangeExtension(sFullZipPathAndName, sTmpExt)
        Try
            zf = New ICSharpCode.SharpZipLib.Zip.ZipFile(sFullZipPathAndName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error in Extraction")
            Exit Function
        End Try
        Try
            If zf.Count > 0 Then
                For Each ze As ICSharpCode.SharpZipLib.Zip.ZipEntry In zf
                    ' Only the file name part is tested, so a .kml inside a folder of the archive
                    ' also qualifies; ToUpper makes the extension test case-insensitive.
                    strEntryName = Path.GetFileName(ze.Name)
                    Dim ext As String = IO.Path.GetExtension(strEntryName).ToUpper
                    If ext = ".KML" And ze.CompressedSize > 0 Then
                        ' FileMode.Create overwrites the target. Both streams are disposed when
                        ' the copy ends, even when it fails.
                        Using strm As System.IO.Stream = zf.GetInputStream(ze), fout As New System.IO.FileStream(output, System.IO.FileMode.Create)
                            CopyStreamContents(strm, fout)
                        End Using
                        UnZipMyFileSharp = True
                        Exit For
                    End If
                Next
            Else
                UnZipMyFileSharp = False
            End If
        Catch ex As Exception
            UnZipMyFileSharp = False
            Console.Write(ex.GetBaseException.ToString & "<-->" & ex.ToString)
            Exit Function
        Finally
            ' Runs on every path once the archive has opened, including the Exit Function in the
            ' Catch.
            zf.Close()
        End Try
    End Function
    ''' <summary>
    ''' Keeps the polyline options consistent with the chosen type. Index 0 hides them all, 1 shows
    ''' the projection and map boxes, and 2 also shows the Z factor and pad boxes.
    ''' </summary>
    Private Sub cboPlyType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlyType.SelectedIndexChanged
        Select Case cboPlyType.SelectedIndex
            Case 0
                txtPlyZfac.Enabled = False
                txtPlyZfac.Visible = False
                txtPlyZPad.Enabled = False
                txtPlyZPad.Visible = False
                chkDoPlyWGS84.Enabled = False
                chkDoPlyMapVis.Enabled = False
                chkDoPlyWGS84.Visible = False
                chkDoPlyMapVis.Visible = False
            Case 1
                txtPlyZfac.Enabled = False
                txtPlyZfac.Visible = False
                txtPlyZPad.Enabled = False
                txtPlyZPad.Visible = False
                chkDoPlyWGS84.Enabled = True
                chkDoPlyMapVis.Enabled = True
                chkDoPlyWGS84.Visible = True
                chkDoPlyMapVis.Visible = True
            Case 2
                ' In the limited version index 2 is refused and the combo falls back to 1. Setting
                ' the index raises this handler again, which then applies the Case 1 layout.
                If bProgIsFullVer = False And cboPlyType.SelectedIndex = 2 Then
                    MsgBox("The 3D shapefile option is available in the KML Feature Extractor Plus version." & vbCrLf & _
                        "Consider upgrading to KML Feature Extractor Plus.", _
                        MsgBoxStyle.Information, "3D Shapefiles")
                    cboPlyType.SelectedIndex = 1
                Else
                    txtPlyZfac.Enabled = True
                    txtPlyZfac.Visible = True
                    txtPlyZPad.Enabled = True
                    txtPlyZPad.Visible = True
                    chkDoPlyWGS84.Enabled = True
                    chkDoPlyMapVis.Enabled = True
                    chkDoPlyWGS84.Visible = True
                    chkDoPlyMapVis.Visible = True
                End If
            Case Else
                Err.Raise(vbObjectError + 430, , "Invalid choice for combobox")
        End Select
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Applies the same layout rules to the point options that cboPlyType_SelectedIndexChanged
    ''' applies to the polyline options.
    ''' </summary>
    Private Sub cboPntType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPntType.SelectedIndexChanged
        Select Case cboPntType.SelectedIndex
            Case 0
                txtPntZfac.Enabled = False
                txtPntZfac.Visible = False
                txtPntZPad.Enabled = False
                txtPntZPad.Visible = False
                chkDoPntWGS84.Enabled = False
                chkDoPntMapVis.Enabled = False
                chkDoPntWGS84.Visible = False
                chkDoPntMapVis.Visible = False
            Case 1
                txtPntZfac.Enabled = False
                txtPntZfac.Visible = False
                txtPntZPad.Enabled = False
                txtPntZPad.Visible = False
                chkDoPntWGS84.Enabled = True
                chkDoPntMapVis.Enabled = True
                chkDoPntWGS84.Visible = True
                chkDoPntMapVis.Visible = True
            Case 2
                ' Same fallback to index 1 as for polylines, re-entering this handler with Case 1.
                If bProgIsFullVer = False And cboPntType.SelectedIndex = 2 Then
                    MsgBox("The 3D shapefile option is available in the KML Feature Extractor Plus version." & vbCrLf & _
                        "Consider upgrading to KML Feature Extractor Plus.", _
                        MsgBoxStyle.Information, "3D Shapefiles")
                    cboPntType.SelectedIndex = 1
                Else
                    txtPntZfac.Enabled = True
                    txtPntZfac.Visible = True
                    txtPntZPad.Enabled = True
                    txtPntZPad.Visible = True
                    chkDoPntWGS84.Enabled = True
                    chkDoPntMapVis.Enabled = True
                    chkDoPntWGS84.Visible = True
                    chkDoPntMapVis.Visible = True
                End If
            Case Else
                Err.Raise(vbObjectError + 430, , "Invalid choice for combobox")
        End Select
    End Sub
    Private Sub mnuCheck4Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheck4Update.Click
        frmUpdate.ShowDialog()
    End Sub
    Private Sub mnuHelpCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpCont.Click
        ' The help file is located relative to sAppPath, which is set when the form loads.
        MyExec(sAppPath & "Help\" & "KMLFeatureExtractor" & ".chm")
    End Sub

   
End Class
