' Stand-in for ArcObjects' ESRI.ArcGIS.Geometry, which can't be had here: the shapes that
' BufferAnalyst tracks, buffers and measures. NetTopologySuite does the geometry work and ProjNET
' the projection.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Geometries.Utilities
Imports NetTopologySuite.Utilities
Imports NtsEnvelope = NetTopologySuite.Geometries.Envelope
Imports NtsGeometry = NetTopologySuite.Geometries.Geometry

Namespace ESRI.ArcGIS.Geometry

    Public Enum esriGeometryType
        esriGeometryPoint
        esriGeometryPolyline
        esriGeometryPolygon
        esriGeometryEnvelope
        esriGeometryCircularArc
    End Enum

    Public Interface ISpatialReference
    End Interface

    Public Interface IProjectedCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IGeographicCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IGeometry
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property IsEmpty As Boolean
        Property SpatialReference As ISpatialReference
        Sub Project(ByVal newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        ReadOnly Property X As Double
        ReadOnly Property Y As Double
        Sub PutCoords(ByVal X As Double, ByVal Y As Double)
    End Interface

    Public Interface IPolyline
        Inherits IGeometry
        WriteOnly Property FromPoint As IPoint
        WriteOnly Property ToPoint As IPoint
        ReadOnly Property Length As Double
    End Interface

    Public Interface IPolygon
        Inherits IGeometry
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        ReadOnly Property LowerLeft As IPoint
        ReadOnly Property UpperLeft As IPoint
        ReadOnly Property UpperRight As IPoint
        ReadOnly Property LowerRight As IPoint
        ReadOnly Property Width As Double
    End Interface

    Public Interface ISegment
        Inherits IGeometry
    End Interface

    Public Interface ICircularArc
        Inherits ISegment
        ReadOnly Property CenterPoint As IPoint
        ReadOnly Property Radius As Double
    End Interface

    Public Interface ISegmentCollection
        Sub AddSegment(ByVal inSegment As ISegment)
        Sub SetCircle(ByVal cPoint As IPoint, ByVal circleRadius As Double)
    End Interface

    Public Interface IPointCollection
        Sub AddPoint(ByVal inPoint As IPoint)
    End Interface

    Public Interface ITopologicalOperator
        Function Buffer(ByVal distance As Double) As IGeometry
        Function Union(ByVal other As IGeometry) As IGeometry
        Function Difference(ByVal other As IGeometry) As IGeometry
    End Interface

    Public Interface ITopologicalOperator2
        Inherits ITopologicalOperator
        Property IsKnownSimple As Boolean
        Sub Simplify()
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
    End Interface

    ''' <summary>
    ''' What every shape shares: its spatial reference, projection and the topological operations,
    ''' each done by NetTopologySuite on the shape's NTS form.
    ''' </summary>
    Public MustInherit Class GeometryBase
        Implements IGeometry, ITopologicalOperator2

        Friend Shared ReadOnly Factory As New GeometryFactory()

        Protected Sub New(ByVal type As esriGeometryType)
            GeometryType = type
        End Sub

        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
        ''' <summary>
        ''' Only Simplify ever sets this, and no later edit clears it, whereas ArcObjects sets it
        ''' back to False when the shape is changed.
        ''' </summary>
        Public Property IsKnownSimple As Boolean Implements ITopologicalOperator2.IsKnownSimple

        ''' <summary>The shape as a NetTopologySuite geometry.</summary>
        Public MustOverride Function ToNts() As NtsGeometry

        ''' <summary>Takes the coordinates of g in place of its own.</summary>
        Protected MustOverride Sub SetNts(ByVal g As NtsGeometry)

        ''' <summary>Wraps an NTS geometry as the shape of its dimension.</summary>
        Public Shared Function FromNts(ByVal g As NtsGeometry, Optional ByVal sr As ISpatialReference = Nothing) As IGeometry
            Dim shape As GeometryBase
            Select Case g.Dimension
                Case Dimension.Point
                    ' A multipoint also lands here and keeps only its first coordinate, since this
                    ' stub has no multipoint shape, unlike ArcObjects' Multipoint.
                    shape = New Point()
                Case Dimension.Curve
                    shape = New Polyline()
                Case Else
                    shape = New Polygon()
            End Select
            shape.SetNts(g)
            shape.SpatialReference = sr
            Return shape
        End Function

        Public Function Copy() As IGeometry
            ' Going through FromNts means the copy takes its type from the NTS dimension: an
            ' Envelope comes back as a Polygon and a CircularArc as a Polyline. ArcObjects' clones
            ' keep the original type.
            Return FromNts(ToNts().Copy(), SpatialReference)
        End Function

        Public ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty
            Get
                Return ToNts().IsEmpty
            End Get
        End Property

        ''' <summary>Transforms the coordinates when both references are known and differ.</summary>
        Public Sub Project(ByVal newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            Dim source = TryCast(SpatialReference, SpatialReferenceBase)
            Dim target = TryCast(newReferenceSystem, SpatialReferenceBase)
            If source IsNot Nothing AndAlso target IsNot Nothing AndAlso Not source.CoordinateSystem.EqualParams(target.CoordinateSystem) Then
                Dim factory As New ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory()
                Dim g As NtsGeometry = ToNts().Copy()
                g.Apply(New TransformFilter(factory.CreateFromCoordinateSystems(source.CoordinateSystem, target.CoordinateSystem).MathTransform))
                SetNts(g)
            End If
            SpatialReference = newReferenceSystem
        End Sub

        Public Function Buffer(ByVal distance As Double) As IGeometry Implements ITopologicalOperator.Buffer
            Return FromNts(ToNts().Buffer(distance), SpatialReference)
        End Function

        Public Function Union(ByVal other As IGeometry) As IGeometry Implements ITopologicalOperator.Union
            Return FromNts(ToNts().Union(CType(other, GeometryBase).ToNts()), SpatialReference)
        End Function

        Public Function Difference(ByVal other As IGeometry) As IGeometry Implements ITopologicalOperator.Difference
            Return FromNts(ToNts().Difference(CType(other, GeometryBase).ToNts()), SpatialReference)
        End Function

        Public Sub Simplify() Implements ITopologicalOperator2.Simplify
            SetNts(GeometryFixer.Fix(ToNts()))
            IsKnownSimple = True
        End Sub

        ''' <summary>A closed, densified circle.</summary>
        Friend Shared Function Circle(ByVal center As IPoint, ByVal radius As Double) As NetTopologySuite.Geometries.Polygon
            ' The circle is a ring of straight segments, so its area and perimeter fall a little
            ' short of πr² and 2πr, whereas ArcObjects keeps true arcs; buffers built here have
            ' rounded corners of the same kind.
            Dim shapes As New GeometricShapeFactory(Factory) With {.Centre = New Coordinate(center.X, center.Y), .Size = 2 * radius}
            Return shapes.CreateCircle()
        End Function
    End Class

    Friend Class TransformFilter
        Implements ICoordinateSequenceFilter

        Private ReadOnly m_transform As ProjNet.CoordinateSystems.Transformations.MathTransform

        Public Sub New(ByVal transform As ProjNet.CoordinateSystems.Transformations.MathTransform)
            m_transform = transform
        End Sub

        Public Sub Filter(ByVal seq As CoordinateSequence, ByVal i As Integer) Implements ICoordinateSequenceFilter.Filter
            Dim xy() As Double = m_transform.Transform(New Double() {seq.GetX(i), seq.GetY(i)})
            seq.SetX(i, xy(0))
            seq.SetY(i, xy(1))
        End Sub

        Public ReadOnly Property Done As Boolean = False Implements ICoordinateSequenceFilter.Done
        Public ReadOnly Property GeometryChanged As Boolean = True Implements ICoordinateSequenceFilter.GeometryChanged
    End Class

    Public Class Point
        Inherits GeometryBase
        Implements IPoint

        Public Sub New()
            MyBase.New(esriGeometryType.esriGeometryPoint)
        End Sub

        Public ReadOnly Property X As Double = Double.NaN Implements IPoint.X
        Public ReadOnly Property Y As Double = Double.NaN Implements IPoint.Y

        Public Sub PutCoords(ByVal X As Double, ByVal Y As Double) Implements IPoint.PutCoords
            _X = X
            _Y = Y
        End Sub

        Public Overrides Function ToNts() As NtsGeometry
            Return Factory.CreatePoint(If(Double.IsNaN(X), Nothing, New Coordinate(X, Y)))
        End Function

        Protected Overrides Sub SetNts(ByVal g As NtsGeometry)
            If g.IsEmpty Then PutCoords(Double.NaN, Double.NaN) Else PutCoords(g.Coordinate.X, g.Coordinate.Y)
        End Sub
    End Class

    Public Class Polyline
        Inherits GeometryBase
        Implements IPolyline

        Private m_line As NtsGeometry = Factory.CreateLineString()

        Public Sub New()
            MyBase.New(esriGeometryType.esriGeometryPolyline)
        End Sub

        Public WriteOnly Property FromPoint As IPoint Implements IPolyline.FromPoint
            Set(ByVal value As IPoint)
                SetEnd(value, True)
            End Set
        End Property

        Public WriteOnly Property ToPoint As IPoint Implements IPolyline.ToPoint
            Set(ByVal value As IPoint)
                SetEnd(value, False)
            End Set
        End Property

        ''' <summary>Moves the first or last vertex; an empty line becomes a line from p to p.</summary>
        Private Sub SetEnd(ByVal p As IPoint, ByVal first As Boolean)
            Dim coords As List(Of Coordinate) = m_line.Coordinates.ToList()
            If coords.Count = 0 Then coords.AddRange({New Coordinate(p.X, p.Y), New Coordinate(p.X, p.Y)})
            coords(If(first, 0, coords.Count - 1)) = New Coordinate(p.X, p.Y)
            m_line = Factory.CreateLineString(coords.ToArray())
        End Sub

        Public ReadOnly Property Length As Double Implements IPolyline.Length
            Get
                Return m_line.Length
            End Get
        End Property

        Public Overrides Function ToNts() As NtsGeometry
            Return m_line
        End Function

        Protected Overrides Sub SetNts(ByVal g As NtsGeometry)
            m_line = g
        End Sub
    End Class

    Public Class Polygon
        Inherits GeometryBase
        Implements IPolygon, IPointCollection, ISegmentCollection, IArea

        Private m_shape As NtsGeometry = Factory.CreatePolygon()
        Private ReadOnly m_ring As New List(Of Coordinate)

        Public Sub New()
            MyBase.New(esriGeometryType.esriGeometryPolygon)
        End Sub

        ''' <summary>Adds a vertex to the ring, which is closed by itself.</summary>
        Public Sub AddPoint(ByVal inPoint As IPoint) Implements IPointCollection.AddPoint
            AddToRing({New Coordinate(inPoint.X, inPoint.Y)})
        End Sub

        Public Sub AddSegment(ByVal inSegment As ISegment) Implements ISegmentCollection.AddSegment
            AddToRing(CType(inSegment, GeometryBase).ToNts().Coordinates)
        End Sub

        Public Sub SetCircle(ByVal cPoint As IPoint, ByVal circleRadius As Double) Implements ISegmentCollection.SetCircle
            m_ring.Clear()
            AddToRing(Circle(cPoint, circleRadius).Coordinates)
        End Sub

        Private Sub AddToRing(ByVal coords As IEnumerable(Of Coordinate))
            m_ring.AddRange(coords)
            Dim ring As New List(Of Coordinate)(m_ring)
            If Not ring(0).Equals2D(ring(ring.Count - 1)) Then ring.Add(ring(0).Copy())
            m_shape = If(ring.Count < 4, Factory.CreatePolygon(), Factory.CreatePolygon(ring.ToArray()))
        End Sub

        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return m_shape.Area
            End Get
        End Property

        Public Overrides Function ToNts() As NtsGeometry
            Return m_shape
        End Function

        Protected Overrides Sub SetNts(ByVal g As NtsGeometry)
            m_shape = g
            ' Clearing the ring means a later AddPoint or AddSegment rebuilds the shape from the
            ' new vertices alone and drops what this call put in, whereas ArcObjects would extend
            ' the existing polygon.
            m_ring.Clear()
        End Sub
    End Class

    Public Class PolygonClass
        Inherits Polygon
    End Class

    Public Class Envelope
        Inherits GeometryBase
        Implements IEnvelope

        Private m_box As NtsEnvelope

        Friend Sub New(ByVal box As NtsEnvelope)
            MyBase.New(esriGeometryType.esriGeometryEnvelope)
            m_box = box
        End Sub

        Private Shared Function Corner(ByVal x As Double, ByVal y As Double) As IPoint
            Dim p As New Point()
            p.PutCoords(x, y)
            Return p
        End Function

        Public ReadOnly Property LowerLeft As IPoint Implements IEnvelope.LowerLeft
            Get
                Return Corner(m_box.MinX, m_box.MinY)
            End Get
        End Property

        Public ReadOnly Property UpperLeft As IPoint Implements IEnvelope.UpperLeft
            Get
                Return Corner(m_box.MinX, m_box.MaxY)
            End Get
        End Property

        Public ReadOnly Property UpperRight As IPoint Implements IEnvelope.UpperRight
            Get
                Return Corner(m_box.MaxX, m_box.MaxY)
            End Get
        End Property

        Public ReadOnly Property LowerRight As IPoint Implements IEnvelope.LowerRight
            Get
                Return Corner(m_box.MaxX, m_box.MinY)
            End Get
        End Property

        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return m_box.Width
            End Get
        End Property

        Public Overrides Function ToNts() As NtsGeometry
            Return Factory.ToGeometry(m_box)
        End Function

        Protected Overrides Sub SetNts(ByVal g As NtsGeometry)
            m_box = g.EnvelopeInternal.Copy()
        End Sub
    End Class

    ''' <summary>A whole circle, as the rubber circle tracks it.</summary>
    Public Class CircularArc
        Inherits GeometryBase
        Implements ICircularArc

        Public Sub New(ByVal center As IPoint, ByVal radius As Double)
            MyBase.New(esriGeometryType.esriGeometryCircularArc)
            CenterPoint = center
            Me.Radius = radius
        End Sub

        Public ReadOnly Property CenterPoint As IPoint Implements ICircularArc.CenterPoint
        Public ReadOnly Property Radius As Double Implements ICircularArc.Radius

        Public Overrides Function ToNts() As NtsGeometry
            Return If(Radius > 0, Circle(CenterPoint, Radius).ExteriorRing, Factory.CreateLineString())
        End Function

        Protected Overrides Sub SetNts(ByVal g As NtsGeometry)
            _CenterPoint = CType(FromNts(g.Centroid), IPoint)
            ' Unlike a true arc, the radius read back from the densified ring's length comes out
            ' slightly below the one the ring was built from.
            _Radius = g.Length / (2 * Math.PI)
        End Sub
    End Class

    ''' <summary>A coordinate system that Project can transform between, held as ProjNET's.</summary>
    Public MustInherit Class SpatialReferenceBase
        Implements ISpatialReference

        Protected Sub New(ByVal cs As ProjNet.CoordinateSystems.CoordinateSystem)
            CoordinateSystem = cs
        End Sub

        Public ReadOnly Property CoordinateSystem As ProjNet.CoordinateSystems.CoordinateSystem
    End Class

    Public Class ProjectedCoordinateSystem
        Inherits SpatialReferenceBase
        Implements IProjectedCoordinateSystem

        Public Sub New(ByVal cs As ProjNet.CoordinateSystems.ProjectedCoordinateSystem)
            MyBase.New(cs)
        End Sub
    End Class

    Public Class GeographicCoordinateSystem
        Inherits SpatialReferenceBase
        Implements IGeographicCoordinateSystem

        Public Sub New(ByVal cs As ProjNet.CoordinateSystems.GeographicCoordinateSystem)
            MyBase.New(cs)
        End Sub
    End Class

End Namespace
