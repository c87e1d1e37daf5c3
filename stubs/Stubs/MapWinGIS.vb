' Stand-in for the MapWinGIS ActiveX library (Shapefile, Shape, Point, Field and the enums the
' program uses). Only the members that the program calls are here. The file work is handed on to
' NetTopologySuite.IO.Esri.Shapefile, which writes and reads .shp, .shx and .dbf.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

Namespace MapWinGIS

    ' The values are the shape type codes of the ESRI shapefile format.
    Public Enum ShpfileType
        ''' <summary>
        ''' MapWinGIS also lists the M and multipatch types, which are missing here. Open casts the
        ''' file's code straight to this enum, so such a file gets a value with no name here.
        ''' </summary>
        SHP_NULLSHAPE = 0
        SHP_POINT = 1
        SHP_POLYLINE = 3
        SHP_POLYGON = 5
        SHP_MULTIPOINT = 8
        SHP_POINTZ = 11
        SHP_POLYLINEZ = 13
        SHP_POLYGONZ = 15
        SHP_MULTIPOINTZ = 18
    End Enum

    Public Enum FieldType
        STRING_FIELD = 0
        INTEGER_FIELD = 1
        DOUBLE_FIELD = 2
    End Enum

    Public Enum tkPointType
        ptSquare = 0
        ptCircle = 1
    End Enum

    Public Enum tkCursorMode
        cmZoomIn = 0
        cmZoomOut = 1
        cmPan = 2
    End Enum

    Public Class Point
        Public Property x As Double
        Public Property y As Double
        Public Property Z As Double
    End Class

    ''' <summary>
    ''' Unlike MapWinGIS's Field, this one has no Width or Precision. On save, a string field always
    ''' gets 254 characters, and integers and doubles get the writer's default sizes.
    ''' </summary>
    Public Class Field
        Public Property Name As String
        Public Property Type As FieldType
    End Class

    ''' <summary>
    ''' Error codes shared by Shape and Shapefile, with the reason that ErrorMsg gives for each.
    ''' </summary>
    Friend Module ErrorCodes
        Public Const tkNO_ERROR As Integer = 0
        Public Const tkINVALID_POINT As Integer = 1
        Public Const tkUNSUPPORTED_SHAPEFILE_TYPE As Integer = 2
        Public Const tkINVALID_SHAPE As Integer = 3
        Public Const tkCANT_OPEN_FILE As Integer = 4
        Public Const tkCANT_WRITE_FILE As Integer = 5

        Public Function Describe(ByVal ErrorCode As Integer, ByVal sDetail As String) As String
            Dim sMsg As String
            Select Case ErrorCode
                Case tkNO_ERROR : Return "No error"
                Case tkINVALID_POINT : sMsg = "The point is not valid"
                Case tkUNSUPPORTED_SHAPEFILE_TYPE : sMsg = "The shapefile type is not supported"
                Case tkINVALID_SHAPE : sMsg = "The shape does not fit the shapefile"
                Case tkCANT_OPEN_FILE : sMsg = "The shapefile could not be opened"
                Case tkCANT_WRITE_FILE : sMsg = "The shapefile could not be written"
                Case Else : Return "Unknown error"
            End Select
            If sDetail <> "" Then sMsg &= ": " & sDetail
            Return sMsg
        End Function
    End Module

    Public Class Shape
        Public Property ShapeType As ShpfileType
        Public Property LastErrorCode As Integer

        ''' <summary>The parts of the shape: one for a point or a line, one per ring of a polygon.</summary>
        Friend ReadOnly Parts As New List(Of List(Of Point))

        ''' <summary>
        ''' Inserts the point at the index in the shape's last part. An index past the end appends.
        ''' </summary>
        Public Function InsertPoint(ByVal NewPoint As Point, ByVal PointIndex As Integer) As Boolean
            If NewPoint Is Nothing Then LastErrorCode = tkINVALID_POINT : Return False
            If Parts.Count = 0 Then Parts.Add(New List(Of Point))
            Dim pts As List(Of Point) = Parts(Parts.Count - 1)
            If PointIndex < 0 OrElse PointIndex > pts.Count Then PointIndex = pts.Count
            pts.Insert(PointIndex, NewPoint)
            Return True
        End Function

        Public Function ErrorMsg(ByVal ErrorCode As Integer) As String
            Return Describe(ErrorCode, "")
        End Function
    End Class

    Public Class Shapefile
        Private mFileName As String = ""
        Private mType As ShpfileType = ShpfileType.SHP_NULLSHAPE
        Private ReadOnly mFields As New List(Of Field)
        Private ReadOnly mShapes As New List(Of Shape)
        Private ReadOnly mGeometries As New List(Of Geometry)
        Private ReadOnly mRows As New List(Of List(Of Object))
        Private mEditingShapes As Boolean
        Private mEditingTable As Boolean
        Private mErrorDetail As String = ""
        Private ReadOnly mFactory As New GeometryFactory()

        Public Property LastErrorCode As Integer

        Public ReadOnly Property NumShapes As Integer
            Get
                Return mShapes.Count
            End Get
        End Property

        Public ReadOnly Property NumFields As Integer
            Get
                Return mFields.Count
            End Get
        End Property

        Public ReadOnly Property Field(ByVal FieldIndex As Integer) As Field
            Get
                Return mFields(FieldIndex)
            End Get
        End Property

        Friend ReadOnly Property ShapefileType As ShpfileType
            Get
                Return mType
            End Get
        End Property

        Friend ReadOnly Property Shapes As List(Of Shape)
            Get
                Return mShapes
            End Get
        End Property

        Friend Function CellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer) As Object
            If ShapeIndex >= mRows.Count OrElse FieldIndex >= mRows(ShapeIndex).Count Then Return Nothing
            Return mRows(ShapeIndex)(FieldIndex)
        End Function

        Public Function ErrorMsg(ByVal ErrorCode As Integer) As String
            Return Describe(ErrorCode, If(ErrorCode = LastErrorCode, mErrorDetail, ""))
        End Function

        Private Function Fail(ByVal ErrorCode As Integer, ByVal sDetail As String) As Boolean
            LastErrorCode = ErrorCode
            mErrorDetail = sDetail
            Return False
        End Function

        ''' <summary>Begins a new, empty shapefile of the type; it is written when the edits stop.</summary>
        Public Function CreateNew(ByVal ShapefileName As String, ByVal ShapefileType As ShpfileType) As Boolean
            Close()
            Select Case ShapefileType
                Case ShpfileType.SHP_POINT, ShpfileType.SHP_POINTZ, ShpfileType.SHP_POLYLINE, ShpfileType.SHP_POLYLINEZ,
                     ShpfileType.SHP_POLYGON, ShpfileType.SHP_POLYGONZ
                ' Multipoint types are refused here, though MapWinGIS can create multipoint
                ' shapefiles.
                Case Else
                    Return Fail(tkUNSUPPORTED_SHAPEFILE_TYPE, ShapefileType.ToString())
            End Select
            mFileName = ShapefileName
            mType = ShapefileType
            Return True
        End Function

        ''' <summary>
        ''' Edit mode is only a flag here that decides when SaveWhenDone writes. EditInsertField,
        ''' EditInsertShape and EditCellValue work without it, whereas MapWinGIS refuses those edits
        ''' outside edit mode.
        ''' </summary>
        Public Function StartEditingShapes() As Boolean
            mEditingShapes = True
            Return True
        End Function

        Public Function StartEditingTable() As Boolean
            mEditingTable = True
            Return True
        End Function

        Public Function StopEditingShapes() As Boolean
            mEditingShapes = False
            Return SaveWhenDone()
        End Function

        Public Function StopEditingTable() As Boolean
            mEditingTable = False
            Return SaveWhenDone()
        End Function

        Public Function EditInsertField(ByVal NewField As Field, ByVal FieldIndex As Integer) As Boolean
            If FieldIndex < 0 OrElse FieldIndex > mFields.Count Then FieldIndex = mFields.Count
            mFields.Insert(FieldIndex, NewField)
            For Each row As List(Of Object) In mRows
                If FieldIndex <= row.Count Then row.Insert(FieldIndex, Nothing)
            Next
            Return True
        End Function

        ''' <summary>
        ''' Inserts the shape at the index; an index past the end appends. A shape that does not
        ''' fit the shapefile's type, or has too few points for it, is refused.
        ''' </summary>
        Public Function EditInsertShape(ByVal NewShape As Shape, ByVal ShapeIndex As Integer) As Boolean
            Dim geom As Geometry
            Try
                geom = ToGeometry(NewShape)
            Catch ex As Exception
                Return Fail(tkINVALID_SHAPE, ex.Message)
            End Try
            If ShapeIndex < 0 OrElse ShapeIndex > mShapes.Count Then ShapeIndex = mShapes.Count
            mShapes.Insert(ShapeIndex, NewShape)
            mGeometries.Insert(ShapeIndex, geom)
            If ShapeIndex <= mRows.Count Then mRows.Insert(ShapeIndex, New List(Of Object))
            Return True
        End Function

        ''' <summary>Sets one attribute; a row or field past the end is added.</summary>
        Public Function EditCellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer, ByVal NewVal As Object) As Boolean
            While mRows.Count <= ShapeIndex
                mRows.Add(New List(Of Object))
            End While
            Dim row As List(Of Object) = mRows(ShapeIndex)
            While row.Count <= FieldIndex
                row.Add(Nothing)
            End While
            row(FieldIndex) = NewVal
            Return True
        End Function

        Public Function Close() As Boolean
            mFileName = ""
            mType = ShpfileType.SHP_NULLSHAPE
            mFields.Clear()
            mShapes.Clear()
            mGeometries.Clear()
            mRows.Clear()
            mEditingShapes = False
            mEditingTable = False
            Return True
        End Function

        ''' <summary>Reads a shapefile of any type, with its fields and rows.</summary>
        Public Function Open(ByVal ShapefileName As String) As Boolean
            Close()
            Try
                Using reader As Shapefiles.Readers.ShapefileReader = NetTopologySuite.IO.Esri.Shapefile.OpenRead(ShapefileName)
                    For Each dbfFld As DbfField In reader.Fields
                        Dim fld As New Field With {.Name = dbfFld.Name, .Type = FieldType.STRING_FIELD}
                        If dbfFld.FieldType = DbfType.Numeric AndAlso dbfFld.NumericScale = 0 Then
                            fld.Type = FieldType.INTEGER_FIELD
                        ElseIf dbfFld.FieldType = DbfType.Numeric OrElse dbfFld.FieldType = DbfType.Float Then
                            fld.Type = FieldType.DOUBLE_FIELD
                        End If
                        mFields.Add(fld)
                    Next
                    While reader.Read()
                        mShapes.Add(ToShape(reader.Geometry))
                        mGeometries.Add(reader.Geometry)
                        Dim row As New List(Of Object)
                        For Each dbfFld As DbfField In reader.Fields
                            row.Add(dbfFld.Value)
                        Next
                        mRows.Add(row)
                    End While
                    mType = CType(CInt(reader.ShapeType), ShpfileType)
                End Using
            Catch ex As Exception
                Close()
                Return Fail(tkCANT_OPEN_FILE, ex.Message)
            End Try
            mFileName = ShapefileName
            Return True
        End Function

        Private Function SaveWhenDone() As Boolean
            If mEditingShapes OrElse mEditingTable OrElse mFileName = "" Then Return True
            Try
                Dim dbfFields As New List(Of DbfField)
                For Each fld As Field In mFields
                    Select Case fld.Type
                        Case FieldType.INTEGER_FIELD : dbfFields.Add(New DbfNumericInt32Field(fld.Name))
                        Case FieldType.DOUBLE_FIELD : dbfFields.Add(New DbfNumericDoubleField(fld.Name))
                        Case Else : dbfFields.Add(New DbfCharacterField(fld.Name, 254))
                    End Select
                Next
                Dim options As New ShapefileWriterOptions(CType(CInt(mType), ShapeType), dbfFields.ToArray())
                Using writer As ShapefileWriter = NetTopologySuite.IO.Esri.Shapefile.OpenWrite(mFileName, options)
                    For i As Integer = 0 To mGeometries.Count - 1
                        writer.Geometry = mGeometries(i)
                        For f As Integer = 0 To mFields.Count - 1
                            writer.Fields(f).Value = ToFieldValue(mFields(f), CellValue(f, i))
                        Next
                        writer.Write()
                    Next
                End Using
            Catch ex As Exception
                Return Fail(tkCANT_WRITE_FILE, ex.Message)
            End Try
            Return True
        End Function

        Private Shared Function ToFieldValue(ByVal fld As Field, ByVal value As Object) As Object
            If value Is Nothing Then Return Nothing
            Select Case fld.Type
                Case FieldType.INTEGER_FIELD : Return CInt(value)
                Case FieldType.DOUBLE_FIELD : Return CDbl(value)
                Case Else
                    Dim s As String = CStr(value)
                    If s.Length > 254 Then s = s.Substring(0, 254)
                    Return s
            End Select
        End Function

        Private Function ToGeometry(ByVal shp As Shape) As Geometry
            Dim bZ As Boolean = (mType = ShpfileType.SHP_POINTZ OrElse mType = ShpfileType.SHP_POLYLINEZ OrElse mType = ShpfileType.SHP_POLYGONZ)
            Dim parts As New List(Of Coordinate())
            For Each part As List(Of Point) In shp.Parts
                Dim coords As New List(Of Coordinate)
                For Each pt As Point In part
                    coords.Add(If(bZ, New CoordinateZ(pt.x, pt.y, pt.Z), New Coordinate(pt.x, pt.y)))
                Next
                parts.Add(coords.ToArray())
            Next
            If parts.Count = 0 Then Throw New ArgumentException("The shape has no points.")
            Select Case mType
                Case ShpfileType.SHP_POINT, ShpfileType.SHP_POINTZ
                    If parts(0).Length <> 1 Then Throw New ArgumentException("A point shape holds one point.")
                    Return mFactory.CreatePoint(parts(0)(0))
                Case ShpfileType.SHP_POLYLINE, ShpfileType.SHP_POLYLINEZ
                    Dim lines As New List(Of LineString)
                    For Each part As Coordinate() In parts
                        lines.Add(mFactory.CreateLineString(part))
                    Next
                    If lines.Count = 1 Then Return lines(0)
                    Return mFactory.CreateMultiLineString(lines.ToArray())
                Case Else
                    Dim holes As New List(Of LinearRing)
                    For i As Integer = 1 To parts.Count - 1
                        holes.Add(mFactory.CreateLinearRing(parts(i)))
                    Next
                    Return mFactory.CreatePolygon(mFactory.CreateLinearRing(parts(0)), holes.ToArray())
            End Select
        End Function

        Private Shared Function ToShape(ByVal geom As Geometry) As Shape
            Dim shp As New Shape
            For i As Integer = 0 To geom.NumGeometries - 1
                Dim g As Geometry = geom.GetGeometryN(i)
                If TypeOf g Is Polygon Then
                    Dim pg As Polygon = DirectCast(g, Polygon)
                    shp.Parts.Add(ToPoints(pg.ExteriorRing.Coordinates))
                    For Each hole As LinearRing In pg.Holes
                        shp.Parts.Add(ToPoints(hole.Coordinates))
                    Next
                Else
                    shp.Parts.Add(ToPoints(g.Coordinates))
                End If
            Next
            Return shp
        End Function

        Private Shared Function ToPoints(ByVal coords As Coordinate()) As List(Of Point)
            Dim pts As New List(Of Point)
            For Each c As Coordinate In coords
                pts.Add(New Point With {.x = c.X, .y = c.Y, .Z = If(Double.IsNaN(c.Z), 0, c.Z)})
            Next
            Return pts
        End Function
    End Class

    Public Class ShapefileColorBreak
        Public Property Caption As String
        Public Property StartColor As UInteger
        Public Property EndColor As UInteger
        Public Property StartValue As Object
        Public Property EndValue As Object
    End Class

    Public Class ShapefileColorScheme
        Public Property FieldIndex As Integer
        Public Property Key As String
        Public Property LayerHandle As Integer
        Friend ReadOnly Breaks As New List(Of ShapefileColorBreak)

        Public Function Add(ByVal Break As ShapefileColorBreak) As Integer
            Breaks.Add(Break)
            Return Breaks.Count - 1
        End Function
    End Class

End Namespace
