' Stand-in for the AxMapWinGIS.AxMap map control, a renderer that is not rebuilt here. It keeps
' the layers by handle with their colours, visibility, colour scheme and the map's extents, and
' draws the visible layers plainly, scaled to the extents. No mouse zoom, pan or labels.
Imports MapWinGIS

Namespace AxMapWinGIS

    ''' <summary>
    ''' Derives from Control, whereas the real AxMapWinGIS.AxMap derives from AxHost and wraps the
    ''' ActiveX control. So OcxState here is only a stored value that nothing reads, and CursorMode
    ''' changes nothing on screen.
    ''' </summary>
    Public Class AxMap
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Class Layer
            Public Shapefile As Shapefile
            Public Visible As Boolean
            Public LineColor As UInteger
            Public PointColor As UInteger
            Public PointSize As Single = 3
            Public PointType As tkPointType = tkPointType.ptSquare
            Public Scheme As ShapefileColorScheme
        End Class

        Private ReadOnly mLayers As New SortedDictionary(Of Integer, Layer)
        Private mNextHandle As Integer = 0
        ''' <summary>
        ''' In MapWinGIS the map's Extents is a settable Extents object. This stub keeps a
        ''' RectangleF that only ZoomToLayer and ZoomToMaxExtents change, so nothing can set a
        ''' chosen view from outside.
        ''' </summary>
        Private mExtents As RectangleF

        Public Sub New()
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Public Property OcxState As AxHost.State
        Public Property CursorMode As tkCursorMode

        ''' <summary>The area shown, in map units: X and Y are the minimum corner.</summary>
        Public ReadOnly Property Extents As RectangleF
            Get
                Return mExtents
            End Get
        End Property

        ''' <summary>
        ''' BeginInit and EndInit are empty here, unlike AxHost, whose EndInit finishes setting up
        ''' the hosted ActiveX control.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Function AddLayer(ByVal Obj As Object, ByVal Visible As Boolean) As Integer
            Dim handle As Integer = mNextHandle
            mNextHandle += 1
            mLayers.Add(handle, New Layer With {.Shapefile = DirectCast(Obj, Shapefile), .Visible = Visible})
            Invalidate()
            Return handle
        End Function

        Public Sub RemoveAllLayers()
            mLayers.Clear()
            Invalidate()
        End Sub

        Public Property LayerVisible(ByVal LayerHandle As Integer) As Boolean
            Get
                Return mLayers.ContainsKey(LayerHandle) AndAlso mLayers(LayerHandle).Visible
            End Get
            Set(ByVal value As Boolean)
                If mLayers.ContainsKey(LayerHandle) Then mLayers(LayerHandle).Visible = value : Invalidate()
            End Set
        End Property

        Public Property ShapeLayerLineColor(ByVal LayerHandle As Integer) As UInteger
            Get
                Return mLayers(LayerHandle).LineColor
            End Get
            Set(ByVal value As UInteger)
                mLayers(LayerHandle).LineColor = value
                Invalidate()
            End Set
        End Property

        Public Property ShapeLayerPointColor(ByVal LayerHandle As Integer) As UInteger
            Get
                Return mLayers(LayerHandle).PointColor
            End Get
            Set(ByVal value As UInteger)
                mLayers(LayerHandle).PointColor = value
                Invalidate()
            End Set
        End Property

        Public Property ShapeLayerPointSize(ByVal LayerHandle As Integer) As Single
            Get
                Return mLayers(LayerHandle).PointSize
            End Get
            Set(ByVal value As Single)
                mLayers(LayerHandle).PointSize = value
                Invalidate()
            End Set
        End Property

        Public Property ShapeLayerPointType(ByVal LayerHandle As Integer) As tkPointType
            Get
                Return mLayers(LayerHandle).PointType
            End Get
            Set(ByVal value As tkPointType)
                mLayers(LayerHandle).PointType = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Keeps the scheme for the layer that its LayerHandle names.</summary>
        Public Function ApplyLegendColors(ByVal Legend As ShapefileColorScheme) As Boolean
            If Not mLayers.ContainsKey(Legend.LayerHandle) Then Return False
            mLayers(Legend.LayerHandle).Scheme = Legend
            Invalidate()
            Return True
        End Function

        Public Sub ZoomToLayer(ByVal LayerHandle As Integer)
            If Not mLayers.ContainsKey(LayerHandle) Then Exit Sub
            mExtents = LayerBounds(New Layer() {mLayers(LayerHandle)})
            Invalidate()
        End Sub

        Public Sub ZoomToMaxExtents()
            mExtents = LayerBounds(mLayers.Values)
            Invalidate()
        End Sub

        Private Shared Function LayerBounds(ByVal layers As IEnumerable(Of Layer)) As RectangleF
            Dim minX As Double = Double.MaxValue, minY As Double = Double.MaxValue
            Dim maxX As Double = Double.MinValue, maxY As Double = Double.MinValue
            For Each lyr As Layer In layers
                For Each shp As Shape In lyr.Shapefile.Shapes
                    For Each part As List(Of MapWinGIS.Point) In shp.Parts
                        For Each pt As MapWinGIS.Point In part
                            minX = Math.Min(minX, pt.x) : maxX = Math.Max(maxX, pt.x)
                            minY = Math.Min(minY, pt.y) : maxY = Math.Max(maxY, pt.y)
                        Next
                    Next
                Next
            Next
            If minX > maxX Then Return RectangleF.Empty
            Return New RectangleF(CSng(minX), CSng(minY), CSng(maxX - minX), CSng(maxY - minY))
        End Function

        Private Shared Function ToColor(ByVal c As UInteger) As Color
            ' The colours are packed as R + G*256 + B*65536.
            Return Color.FromArgb(CInt(c And &HFFUI), CInt((c >> 8) And &HFFUI), CInt((c >> 16) And &HFFUI))
        End Function

        Private Shared Function InBreak(ByVal value As Object, ByVal brk As ShapefileColorBreak) As Boolean
            If value Is Nothing Then Return False
            If IsNumeric(value) AndAlso IsNumeric(brk.StartValue) AndAlso IsNumeric(brk.EndValue) Then
                Return CDbl(value) >= CDbl(brk.StartValue) AndAlso CDbl(value) <= CDbl(brk.EndValue)
            End If
            Return String.CompareOrdinal(CStr(value), CStr(brk.StartValue)) >= 0 AndAlso String.CompareOrdinal(CStr(value), CStr(brk.EndValue)) <= 0
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mLayers.Count = 0 Then Exit Sub
            ' A single point has no width or height, so a tiny extent stands in for it.
            Dim w As Double = Math.Max(mExtents.Width, 0.000001), h As Double = Math.Max(mExtents.Height, 0.000001)
            Dim scale As Double = Math.Min((ClientSize.Width - 10) / w, (ClientSize.Height - 10) / h)
            Dim cx As Double = mExtents.X + mExtents.Width / 2, cy As Double = mExtents.Y + mExtents.Height / 2
            Dim toScreen As Converter(Of MapWinGIS.Point, PointF) = Function(pt) New PointF(
                CSng(ClientSize.Width / 2 + (pt.x - cx) * scale), CSng(ClientSize.Height / 2 - (pt.y - cy) * scale))
            For Each lyr As Layer In mLayers.Values
                If Not lyr.Visible Then Continue For
                Dim sfType As ShpfileType = lyr.Shapefile.ShapefileType
                For i As Integer = 0 To lyr.Shapefile.Shapes.Count - 1
                    For Each part As List(Of MapWinGIS.Point) In lyr.Shapefile.Shapes(i).Parts
                        Dim pts As PointF() = part.ConvertAll(toScreen).ToArray()
                        Select Case sfType
                            Case ShpfileType.SHP_POINT, ShpfileType.SHP_POINTZ, ShpfileType.SHP_MULTIPOINT, ShpfileType.SHP_MULTIPOINTZ
                                Using br As New SolidBrush(ToColor(lyr.PointColor))
                                    For Each p As PointF In pts
                                        Dim r As New RectangleF(p.X - lyr.PointSize / 2, p.Y - lyr.PointSize / 2, lyr.PointSize, lyr.PointSize)
                                        If lyr.PointType = tkPointType.ptCircle Then e.Graphics.FillEllipse(br, r) Else e.Graphics.FillRectangle(br, r)
                                    Next
                                End Using
                            Case ShpfileType.SHP_POLYGON, ShpfileType.SHP_POLYGONZ
                                If pts.Length < 3 Then Continue For
                                If lyr.Scheme IsNot Nothing Then
                                    Dim value As Object = lyr.Shapefile.CellValue(lyr.Scheme.FieldIndex, i)
                                    Dim brk As ShapefileColorBreak = lyr.Scheme.Breaks.Find(Function(b) InBreak(value, b))
                                    If brk IsNot Nothing Then
                                        Using br As New SolidBrush(ToColor(brk.StartColor))
                                            e.Graphics.FillPolygon(br, pts)
                                        End Using
                                    End If
                                End If
                                Using pn As New Pen(ToColor(lyr.LineColor))
                                    e.Graphics.DrawPolygon(pn, pts)
                                End Using
                            Case Else
                                If pts.Length < 2 Then Continue For
                                Using pn As New Pen(ToColor(lyr.LineColor), 2)
                                    e.Graphics.DrawLines(pn, pts)
                                End Using
                        End Select
                    Next
                Next
            Next
        End Sub
    End Class

End Namespace
