Imports System.io, System.Text, System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Net
Imports MapWinGIS
Imports System.xml


Module mdlMisc

    ''' <summary>
    ''' Holds the application path and is never set in this module.
    ''' </summary>
    Public sAppPath As String 'the application path

    Public bProgIsFullVer As Boolean
    Const sRegInfoPath As String = "SOFTWARE\\BrariLor\\KMLFeatureExtractor\\1.0\\Registration"
    ''' <summary>
    ''' The KML taken out of a KMZ is written beside it under this extension, and removed after
    ''' the conversion.
    ''' </summary>
    Public Const sTmpExt As String = ".kfex"   'name invalid for shapefiles - prevents overwrite error

    ''' <summary>
    ''' Example: "C:\data\roads.kml" gives "C:\data\roads". For "C:\roads.kml" the directory is
    ''' already "C:\", so AddBackslash does not double it.
    ''' </summary>
    Public Function GetFullFileNameWoExt(ByVal sFullPathAndName As String) As String
        Dim sPath, sFileName As String
        sPath = Path.GetDirectoryName(sFullPathAndName)
        sFileName = Path.GetFileNameWithoutExtension(sFullPathAndName)
        Return AddBackslash(sPath) & sFileName
    End Function


    Public Function AddBackslash(ByVal sPath As String) As String
        ' An empty path gives "\", because Right returns "" and that differs from "\".
        If Right(sPath, 1) <> "\" Then
            Return sPath & "\"
        Else
            Return sPath
        End If
    End Function

    Public Function QueryIsFullProgram() As Boolean
        'Read the registry and ascertain if this is the full program
        'Return true for full program, else return false.
        Dim MyReturn As Boolean = False
        Try
            ' Opened read-only. A missing key, a missing value or any exception all mean not
            ' registered.
            Dim pathkey As RegistryKey = Registry.CurrentUser.OpenSubKey(sRegInfoPath, False)
            Dim sRegCode As String
            Dim sUserID As String = ""
            sRegCode = ""
            If pathkey Is Nothing Then  'This key does not exist - so.. no info ?
                MyReturn = False
                ' Exit Function inside the Try still returns MyReturn, which is False here.
                Exit Function
            End If
            sUserID = CStr(pathkey.GetValue("UserID", ""))
            sRegCode = CStr(pathkey.GetValue("RegistrationCode", ""))
            pathkey.Close()
            If sUserID = "" Or sRegCode = "" Then
                MyReturn = False
            Else   'just enuf to check the reg code
                ' The comparison is case-sensitive, so the stored code must be the uppercase hex
                ' string that MD5Hash128 produces.
                If (sRegCode = GenerateRegCode(sUserID)) Then MyReturn = True Else MyReturn = False
            End If
        Catch ex As Exception 'Just assume - full program no... 
            MyReturn = False
        End Try
        Return MyReturn
    End Function

    Public Sub GetRegInfo(ByRef bReturnIsUserReg As Boolean, ByRef sReturnTheUserId As String)
        'Read the registry and return the userid if found and is valid
        bReturnIsUserReg = False : sReturnTheUserId = ""
        Try
            Dim pathkey As RegistryKey = Registry.CurrentUser.OpenSubKey(sRegInfoPath, False)
            Dim sRegCode As String
            Dim sUserID As String = ""
            sRegCode = ""
            If pathkey Is Nothing Then  'This key does not exist, so no info 
                bReturnIsUserReg = False : sReturnTheUserId = "" : Exit Sub
            End If
            sUserID = CStr(pathkey.GetValue("UserID", ""))
            sRegCode = CStr(pathkey.GetValue("RegistrationCode", ""))
            pathkey.Close()
            If sUserID = "" Or sRegCode = "" Then
                bReturnIsUserReg = False : sReturnTheUserId = ""
            Else   'just enuf to check the reg code
                If (sRegCode = GenerateRegCode(sUserID)) Then
                    bReturnIsUserReg = True : sReturnTheUserId = sUserID
                Else : bReturnIsUserReg = False : sReturnTheUserId = ""
                End If
            End If
        Catch ex As Exception
            bReturnIsUserReg = False : sReturnTheUserId = ""
        End Try
    End Sub

    Public Function SaveRegData(ByVal sUI As String, ByVal sRC As String) As Boolean
        'Save UserID-RegistrationCode in the registry
        'Return true if all goes well, else return false if any problems encountered
        Dim bReturn As Boolean = False
        Try
            ' Values are stored exactly as given, with no check here. Validity is decided by
            ' QueryIsFullProgram on the next read.
            Dim pathkey As RegistryKey = Registry.CurrentUser.OpenSubKey(sRegInfoPath, True)
            If pathkey Is Nothing Then   'Try creating it
                ' CreateSubKey also creates any missing parent keys under HKEY_CURRENT_USER.
                pathkey = Registry.CurrentUser.CreateSubKey(sRegInfoPath)
            End If
            If Not pathkey Is Nothing Then
                pathkey.SetValue("UserID", sUI, RegistryValueKind.String)
                pathkey.SetValue("RegistrationCode", sRC, RegistryValueKind.String)
                pathkey.Close()
                bReturn = True
            End If
        Catch ex As Exception
            bReturn = False
        End Try
        Return bReturn
    End Function

    Public Function GenerateRegCode(ByVal CurUserName As String) As String
        Return MD5Hash128("REGISTRATION_SALT_PLACEHOLDER" & CurUserName)
    End Function

    Public Function MD5Hash128(ByVal InputStr As String) As String
        'Computes a 128bit MD5 hash
        Dim count As Integer
        Dim hasher As MD5CryptoServiceProvider
        Dim HashSize As Integer
        Dim HashByteArray() As Byte
        Dim HashStr As String
        Dim InputByteArray() As Byte
        Try
            hasher = New MD5CryptoServiceProvider
            ' ASCII encoding turns each non-ASCII character into '?', so user IDs that differ only
            ' in such characters get the same code.
            InputByteArray = System.Text.Encoding.ASCII.GetBytes(InputStr)
            HashByteArray = hasher.ComputeHash(InputByteArray)
            ' For the 16-byte MD5 digest: 16*2 + 16/8 = 34. This only sets the builder's starting
            ' capacity.
            HashSize = (HashByteArray.Length * 2) + (HashByteArray.Length / 8)
            Dim HashBuilder As New StringBuilder(HashSize)
            For count = 0 To HashByteArray.Length - 1
                ' Each byte becomes two hex digits with no separator, so the result is 32
                ' characters.
                HashBuilder.Append(BitConverter.ToString(HashByteArray, count, 1))
            Next
            HashStr = HashBuilder.ToString.TrimEnd(" ")
            MD5Hash128 = HashStr.ToUpper
        Catch ex As Exception
            ' A failure returns "0". That never equals a real 32-character code, so registration
            ' checks fail.
            MD5Hash128 = "0"
        End Try
    End Function

    Public Sub MyExec(ByVal sFileName As String)
        'executes the given file name. 

        Try
            ' Uses shell association, so a document or URL opens in its default program.
            System.Diagnostics.Process.Start(sFileName)
        Catch ex As Exception
            MsgBox("An error has occurred." & vbCrLf _
                & ex.Message, MsgBoxStyle.Critical, _
                "Execute File or URL")
        End Try

    End Sub

    Public Sub OpenInWinExplorerWithFocus(ByVal sFileName As String)
        'open win explorer and put focus on the file
        Try
            System.Diagnostics.Process.Start("explorer.exe", "/select," & sFileName)
        Catch ex As Exception
            MsgBox("An error has occurred." & vbCrLf _
                & ex.Message, MsgBoxStyle.Critical, _
                "Execute File with Focus")
        End Try

    End Sub

    Public Sub SetProgTitle(ByVal bFullVer As Boolean)
        'Set program title text
        If bFullVer Then
            My.Forms.frmMain.Text = "KML Feature Extractor Plus"
        Else
            My.Forms.frmMain.Text = "KML Feature Extractor"
        End If
    End Sub

    Public Sub GetPackage(ByVal sFile As String, ByVal destination As String, ByVal sRemoteUrl As String)
        'Get the remote file to the destination
        Dim objWebClient As New WebClient
        Try
            ' The same sFile name is used for the remote URL and the local file. Errors are shown
            ' to the user and not rethrown.
            objWebClient.DownloadFile(sRemoteUrl & sFile, destination & "\\" & sFile)
        Catch
            MsgBox("Unable to download file " & sRemoteUrl & sFile)
        End Try
    End Sub

    Public Function LoadColSchemeFromFile(ByVal MWLEGFile As String, ByVal oMap As AxMapWinGIS.AxMap, ByVal lyHandle As Integer, ByVal sf As MapWinGIS.Shapefile) As Boolean
        'This function reads the XML file and then uses the AxMap object oMap to apply the color scheme.
        Dim xmlDoc As New System.Xml.XmlDocument, xmlScheme As System.Xml.XmlElement, sCurField As String
        Dim bFieldExists As Boolean = False, i As Integer, bAppliedSchemeToMap As Boolean = False

        ' Checked before loading the file, so a missing layer never opens the file.
        If lyHandle < 0 Then Return False   'no layer laoded
        ' External DTDs and entities are not fetched while parsing.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(MWLEGFile)    'throws exceptions. Program expects exceptions to be trapped by calling function

        Dim xmlRDocElem As System.Xml.XmlElement = xmlDoc.DocumentElement
        Dim xmlRSFItem As System.Xml.XmlNode
        Dim pCB As ShapefileColorBreak
        Dim pCS As ShapefileColorScheme

        Try
            'XMLRoot@SchemeType has too be 'shapefile'
            If xmlRDocElem.Attributes("SchemeType").InnerText = "Shapefile" Then
                pCS = New MapWinGIS.ShapefileColorScheme

                'We read the field name from the XML file. The field name
                '<ShapefileColoringScheme FieldName="FieldName">
                xmlScheme = xmlRDocElem.Item("ShapefileColoringScheme")
                If xmlScheme Is Nothing Then LoadColSchemeFromFile = False : Exit Function
                sCurField = xmlScheme.Attributes("FieldName").InnerText

                'set ShapefileColorScheme.FieldIndex to the index of the field
                For i = 0 To sf.NumFields - 1
                    ' Field names match case-insensitively, and the first match wins.
                    If sf.Field(i).Name.ToLower = sCurField.ToLower Then
                        pCS.FieldIndex = i
                        bFieldExists = True
                        Exit For
                    End If
                Next
                ' The raised error is caught by the Catch below, so the caller only sees False.
                If Not bFieldExists Then Err.Raise(vbObjectError + 570, "Could not find the field '" & sCurField & "'  Cannot import coloring scheme.") : LoadColSchemeFromFile = False : Exit Function
                'fix ShapefileColorScheme.Key
                pCS.Key = xmlScheme.Attributes("Key").InnerText
                For i = 0 To xmlScheme.ChildNodes.Count - 1
                    ' Every child must carry all five attributes. A missing one, or a child with
                    ' no attributes, throws and the whole load returns False.
                    xmlRSFItem = xmlScheme.ChildNodes(i)
                    'Get a ShowfileColorBreak.
                    pCB = New MapWinGIS.ShapefileColorBreak
                    pCB.Caption = xmlRSFItem.Attributes("Caption").InnerText  'Caption: <ShapefileColorBreak Caption="Caption1" ...>
                    pCB.StartColor = GetColorAsUInteger(xmlRSFItem.Attributes("StartColor").InnerText) 'StartColor
                    pCB.EndColor = GetColorAsUInteger(xmlRSFItem.Attributes("EndColor").InnerText) 'EndColor
                    pCB.StartValue = xmlRSFItem.Attributes("StartValue").InnerText ' StartValue 
                    pCB.EndValue = xmlRSFItem.Attributes("EndValue").InnerText 'EndValue
                    pCS.Add(pCB) 'add color break to the SFColorScheme
                Next
                ' Must be set before ApplyLegendColors so the scheme targets this layer.
                pCS.LayerHandle = lyHandle
                If Not oMap.ApplyLegendColors(pCS) Then Err.Raise(vbObjectError + 300, , "There was an error in adding the color scheme.") 'apply scheme to map
                LoadColSchemeFromFile = True
                Exit Function

                'XMLRoot@SchemeType has too be either 'shapefile' or 'image'. 'Image' currently not supported.
            Else : LoadColSchemeFromFile = False : Exit Function
            End If

        Catch ex As Exception
            LoadColSchemeFromFile = False
            Exit Function
        End Try
    End Function

    Public Function GetColorAsUInteger(ByVal clVal) As UInteger
        ' clVal is untyped, so the XML string is converted to Integer when the call runs. Alpha is
        ' dropped.
        Dim cl As Color = Color.FromArgb(clVal)
        ' RGB packs R + G*256 + B*65536. Example: pure red gives 255, pure blue gives 16711680.
        Return Convert.ToUInt32(RGB(cl.R, cl.G, cl.B))
    End Function

    Public Function ColorToUInteger(ByVal c As Color) As UInteger
        Return Convert.ToUInt32(RGB(c.R, c.G, c.B))
    End Function

    Public Sub CopyStreamContents(ByVal objInput As Stream, ByVal objOutput As Stream)
        'Copies the  contents of input to output. Doesn't close either stream.
        If objInput Is Nothing Then
            Throw New ArgumentNullException("input")
        End If
        If objOutput Is Nothing Then
            Throw New ArgumentNullException("output")
        End If
        If Not objInput.CanRead Then
            Throw New ArgumentException("Input stream must support CanRead")
        End If
        If Not objOutput.CanWrite Then
            Throw New ArgumentException("Output stream must support CanWrite")
        End If

        ' Only seekable streams can be tested for length. A non-seekable stream is read until Read
        ' returns 0.
        If objInput.CanSeek AndAlso objInput.Length = 0 Then
            Exit Sub
        End If

        Dim byBuf(1023) As Byte
        Dim intCount As Integer = byBuf.Length

        While True
            intCount = objInput.Read(byBuf, 0, intCount)
            If intCount = 0 Then Exit While
            objOutput.Write(byBuf, 0, intCount)
        End While

    End Sub

    Public Sub DelTmpFile(ByVal sFile As String)
        'delete the specified file. Igore all errors.
        Try
            ' A missing file is a no-op, and delete failures are ignored.
            If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
        Catch ex As Exception
        End Try
    End Sub


    Public Function GetTxtVal(ByVal txt As TextBox, ByVal dfVal As Single) As Single
        'If the text box text is numeric, we try and return its value.
        'value else return passed value.
        If Not IsNumeric(txt.Text.Trim) Then Return dfVal
        ' CSng accepts the untrimmed text and uses the current culture. Example: " 2.5 " gives
        ' 2.5, while "" or "abc" gives dfVal.
        Return CSng(txt.Text)
    End Function

    Public Function IsMyVerOlder(ByVal sMyVer As String, ByVal sCheckAgainstVer As String) As Boolean
        'Given ver string sMyVer - which is expected to be fmat A.B.C.D
        'Make sure it is in the fmat and return true if sMyVer is older than CheckAgainstVer
        'false if my version is same or newer than CheckAgainst Version

        'Split and make sure it is A.B.C.D format 
        Dim v() As String = Split(sMyVer, ".")
        Dim v1() As String = Split(sCheckAgainstVer, ".")
        Dim i As Integer

        If v.Length <> 4 Then ReDim Preserve v(3)
        For i = 0 To v.Length - 1
            If IsNumeric(v(i)) Then
                ' CInt normalises parts such as "007" to "7" so the rebuilt string parses.
                v(i) = CInt(v(i))
            Else : v(i) = "0"
            End If
        Next
        sMyVer = Join(v, ".")

        'Split and make sure it is A.B.C.D format 
        If v1.Length <> 4 Then ReDim Preserve v1(3)
        For i = 0 To v1.Length - 1
            If IsNumeric(v1(i)) Then
                v1(i) = CInt(v1(i))
            Else : v1(i) = "0"
            End If
        Next
        sCheckAgainstVer = Join(v1, ".")

        'now compare
        Dim oMyver As New System.Version(sMyVer)
        Dim oCheckAgainstVer As New System.Version(sCheckAgainstVer)

        If oMyver.CompareTo(oCheckAgainstVer) < 0 Then Return True Else Return False

    End Function

End Module
