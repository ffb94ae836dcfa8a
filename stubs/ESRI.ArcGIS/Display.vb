' Stand-in for ArcObjects' ESRI.ArcGIS.Display, which can't be had here: the symbols, and rubber
' bands that stand in for the mouse. The host puts the points that the mouse would track, in map
' coordinates, on the ScreenDisplay; TrackNew takes them and builds its shape from them, and too
' few points give Nothing, as a cancelled track does. Nothing is drawn: there is no renderer.
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Display

    Public Interface ISymbol
    End Interface

    Public Interface ILineSymbol
        Inherits ISymbol
    End Interface

    Public Interface IFillSymbol
        Inherits ISymbol
    End Interface

    Public Interface ISimpleFillSymbol
        Inherits IFillSymbol
        Property Outline As ILineSymbol
    End Interface

    Public Class SimpleLineSymbol
        Implements ILineSymbol
    End Class

    Public Class SimpleFillSymbol
        Implements ISimpleFillSymbol

        Public Property Outline As ILineSymbol = New SimpleLineSymbol() Implements ISimpleFillSymbol.Outline
    End Class

    Public Interface IScreenDisplay
    End Interface

    Public Class ScreenDisplay
        Implements IScreenDisplay

        ''' <summary>The points, in map coordinates, that the next track takes.</summary>
        Public ReadOnly Property TrackPoints As New List(Of IPoint)
    End Class

    Public Interface IRubberBand
        Function TrackNew(ByVal display As IScreenDisplay, ByVal symbol As ISymbol) As IGeometry
    End Interface

    Public MustInherit Class RubberBand
        Implements IRubberBand

        Private ReadOnly m_minPoints As Integer

        Protected Sub New(ByVal minPoints As Integer)
            m_minPoints = minPoints
        End Sub

        ''' <summary>
        ''' Any IScreenDisplay other than this stub's ScreenDisplay fails this cast, whereas
        ''' ArcObjects tracks on whatever display it is given.
        ''' </summary>
        Public Function TrackNew(ByVal display As IScreenDisplay, ByVal symbol As ISymbol) As IGeometry Implements IRubberBand.TrackNew
            Dim track As List(Of IPoint) = CType(display, ScreenDisplay).TrackPoints
            Dim points As New List(Of IPoint)(track)
            track.Clear()
            Return If(points.Count < m_minPoints, Nothing, Build(points))
        End Function

        Protected MustOverride Function Build(ByVal points As List(Of IPoint)) As IGeometry
    End Class

    Public Class RubberPointClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New(1)
        End Sub

        Protected Overrides Function Build(ByVal points As List(Of IPoint)) As IGeometry
            Dim p As New Point()
            p.PutCoords(points(0).X, points(0).Y)
            Return p
        End Function
    End Class

    Public Class RubberEnvelope
        Inherits RubberBand

        Public Sub New()
            MyBase.New(2)
        End Sub

        Protected Overrides Function Build(ByVal points As List(Of IPoint)) As IGeometry
            Return New Envelope(New NetTopologySuite.Geometries.Envelope(points(0).X, points(1).X, points(0).Y, points(1).Y))
        End Function
    End Class

    Public Class RubberLine
        Inherits RubberBand

        Public Sub New()
            MyBase.New(2)
        End Sub

        Protected Overrides Function Build(ByVal points As List(Of IPoint)) As IGeometry
            Dim coords = points.Select(Function(p) New NetTopologySuite.Geometries.Coordinate(p.X, p.Y)).ToArray()
            Return GeometryBase.FromNts(GeometryBase.Factory.CreateLineString(coords))
        End Function
    End Class

    Public Class RubberPolygonClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New(3)
        End Sub

        Protected Overrides Function Build(ByVal points As List(Of IPoint)) As IGeometry
            Dim polygon As New Polygon()
            points.ForEach(AddressOf polygon.AddPoint)
            Return polygon
        End Function
    End Class

    Public Class RubberCircleClass
        Inherits RubberBand

        Public Sub New()
            MyBase.New(2)
        End Sub

        Protected Overrides Function Build(ByVal points As List(Of IPoint)) As IGeometry
            Dim radius As Double = Math.Sqrt((points(1).X - points(0).X) ^ 2 + (points(1).Y - points(0).Y) ^ 2)
            Return New CircularArc(points(0), radius)
        End Function
    End Class

End Namespace
