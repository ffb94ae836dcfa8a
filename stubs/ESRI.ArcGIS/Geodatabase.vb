' Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase, which can't be had here: features held in
' memory, spatial filters that test intersection with NetTopologySuite, and the selection set and
' cursors that hand back the selected features in order.
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriSpatialRelEnum
        esriSpatialRelIntersects
    End Enum

    Public Interface IFeature
        ReadOnly Property Shape As IGeometry
        ReadOnly Property ShapeCopy As IGeometry
    End Interface

    Public Class Feature
        Implements IFeature

        Public Sub New(ByVal shape As IGeometry)
            Me.Shape = shape
        End Sub

        Public ReadOnly Property Shape As IGeometry Implements IFeature.Shape

        Public ReadOnly Property ShapeCopy As IGeometry Implements IFeature.ShapeCopy
            Get
                Return CType(Shape, GeometryBase).Copy()
            End Get
        End Property
    End Class

    Public Interface IFeatureClass
        ReadOnly Property ShapeType As esriGeometryType
        ReadOnly Property ShapeFieldName As String
    End Interface

    Public Class FeatureClass
        Implements IFeatureClass

        Public Sub New(ByVal shapeType As esriGeometryType)
            Me.ShapeType = shapeType
        End Sub

        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
        Public ReadOnly Property ShapeFieldName As String = "Shape" Implements IFeatureClass.ShapeFieldName
        Public ReadOnly Property Features As New List(Of IFeature)
    End Class

    Public Interface IQueryFilter
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property GeometryField As String
        Property SpatialRel As esriSpatialRelEnum
    End Interface

    Public Class SpatialFilter
        Implements ISpatialFilter

        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
        Public Property GeometryField As String Implements ISpatialFilter.GeometryField
        Public Property SpatialRel As esriSpatialRelEnum Implements ISpatialFilter.SpatialRel

        ''' <summary>Whether the feature's shape intersects the filter's geometry.</summary>
        Friend Function Meets(ByVal feature As IFeature) As Boolean
            ' SpatialRel and GeometryField are never read here, so every filter tests intersection
            ' with the feature's shape, whereas ArcObjects applies the relation the filter names.
            Return CType(feature.Shape, GeometryBase).ToNts().Intersects(CType(Geometry, GeometryBase).ToNts())
        End Function
    End Class

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
    End Interface

    Public Interface IEnumFeature
        Function [Next]() As IFeature
    End Interface

    ''' <summary>Hands back features one at a time, then Nothing.</summary>
    Public Class FeatureEnumerator
        Implements IFeatureCursor, IEnumFeature

        Private ReadOnly m_features As IEnumerator(Of IFeature)

        Public Sub New(ByVal features As IEnumerable(Of IFeature))
            m_features = features.ToList().GetEnumerator()
        End Sub

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature, IEnumFeature.Next
            Return If(m_features.MoveNext(), m_features.Current, Nothing)
        End Function
    End Class

    Public Interface ISelectionSet
        ReadOnly Property Count As Integer
        Sub Search(ByVal filter As IQueryFilter, ByVal recycling As Boolean, ByRef cursor As IFeatureCursor)
    End Interface

    Public Class SelectionSet
        Implements ISelectionSet

        ''' <summary>The selected features, in the order they were selected.</summary>
        Public ReadOnly Property Features As New List(Of IFeature)

        Public ReadOnly Property Count As Integer Implements ISelectionSet.Count
            Get
                Return Features.Count
            End Get
        End Property

        Public Sub Search(ByVal filter As IQueryFilter, ByVal recycling As Boolean, ByRef cursor As IFeatureCursor) Implements ISelectionSet.Search
            ' The recycling flag is ignored and each call builds a fresh cursor over the features
            ' that pass. Any filter that is not a SpatialFilter fails the cast, whereas ArcObjects
            ' also accepts a plain query filter here.
            cursor = New FeatureEnumerator(Features.Where(Function(f) filter Is Nothing OrElse CType(filter, SpatialFilter).Meets(f)))
        End Sub
    End Class

End Namespace
