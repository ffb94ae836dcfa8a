' Stand-in for ArcObjects' ESRI.ArcGIS.Carto, which can't be had here: feature layers that select
' their features by a spatial filter, graphic elements, and the Map, which is the map, its active
' view and its graphics container in one object, as the host's map is. PartialRefresh draws
' nothing: there is no renderer.
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Carto

    ''' <summary>
    ''' The members are 0 and 1 here, not the bit-flag values that ArcObjects gives them, so phases
    ''' can't be combined with Or.
    ''' </summary>
    Public Enum esriViewDrawPhase
        esriViewGraphics
        esriViewGeoSelection
    End Enum

    ''' <summary>
    ''' Only two of ArcObjects' combination methods are here; subtract, and, and xor are not.
    ''' </summary>
    Public Enum esriSelectionResultEnum
        esriSelectionResultNew
        esriSelectionResultAdd
    End Enum

    Public Interface ILayer
        Property Name As String
        Property Visible As Boolean
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property Selectable As Boolean
        Property FeatureClass As IFeatureClass
    End Interface

    Public Interface IFeatureSelection
        ReadOnly Property SelectionSet As ISelectionSet
        Sub SelectFeatures(ByVal filter As IQueryFilter, ByVal method As esriSelectionResultEnum, ByVal justOne As Boolean)
    End Interface

    Public Interface ISelectionEnvironment
        Property CombinationMethod As esriSelectionResultEnum
    End Interface

    Public Class SelectionEnvironment
        Implements ISelectionEnvironment

        Public Property CombinationMethod As esriSelectionResultEnum Implements ISelectionEnvironment.CombinationMethod
    End Class

    Public Class FeatureLayer
        Implements IFeatureLayer, IFeatureSelection

        Public Property Name As String Implements ILayer.Name
        Public Property Visible As Boolean = True Implements ILayer.Visible
        Public Property Selectable As Boolean = True Implements IFeatureLayer.Selectable
        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass

        Private ReadOnly m_selection As New SelectionSet()

        Public ReadOnly Property SelectionSet As ISelectionSet Implements IFeatureSelection.SelectionSet
            Get
                Return m_selection
            End Get
        End Property

        ''' <summary>Selects the features whose shape meets the filter's geometry, in place of the
        ''' selection or added to it, as the method says.</summary>
        Public Sub SelectFeatures(ByVal filter As IQueryFilter, ByVal method As esriSelectionResultEnum, ByVal justOne As Boolean) Implements IFeatureSelection.SelectFeatures
            ' The filter must be a SpatialFilter and the class a Geodatabase.FeatureClass, or the
            ' casts throw InvalidCastException. ArcObjects takes any IQueryFilter, including an
            ' attribute-only QueryFilter.
            Dim features = CType(FeatureClass, Geodatabase.FeatureClass).Features
            Dim found = features.Where(AddressOf CType(filter, SpatialFilter).Meets).Take(If(justOne, 1, features.Count)).ToList()
            If method = esriSelectionResultEnum.esriSelectionResultNew Then m_selection.Features.Clear()
            m_selection.Features.AddRange(found.Except(m_selection.Features).ToList())
        End Sub
    End Class

    Public Interface IElement
        Property Geometry As IGeometry
    End Interface

    Public Interface IFillShapeElement
        Property Symbol As IFillSymbol
    End Interface

    Public Interface ILineElement
        Property Symbol As ILineSymbol
    End Interface

    Public Interface IPolygonElement
    End Interface

    Public Interface IGroupElement
    End Interface

    Public MustInherit Class Element
        Implements IElement

        Public Property Geometry As IGeometry Implements IElement.Geometry
    End Class

    Public MustInherit Class FillShapeElement
        Inherits Element
        Implements IFillShapeElement

        Public Property Symbol As IFillSymbol Implements IFillShapeElement.Symbol
    End Class

    Public Class RectangleElement
        Inherits FillShapeElement
    End Class

    Public Class CircleElement
        Inherits FillShapeElement
    End Class

    Public Class PolygonElement
        Inherits FillShapeElement
        Implements IPolygonElement
    End Class

    Public Class PolygonElementClass
        Inherits PolygonElement
    End Class

    Public Class LineElement
        Inherits Element
        Implements ILineElement

        Public Property Symbol As ILineSymbol Implements ILineElement.Symbol
    End Class

    Public Class GroupElement
        Inherits Element
        Implements IGroupElement

        Public ReadOnly Property Elements As New List(Of IElement)
    End Class

    Public Interface IMap
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(ByVal index As Integer) As ILayer
        Property SpatialReference As ISpatialReference
        Property MapUnits As esriUnits
        ReadOnly Property SelectionCount As Integer
        ReadOnly Property FeatureSelection As IEnumFeature
        Sub ClearSelection()
    End Interface

    Public Interface IActiveView
        ReadOnly Property FocusMap As IMap
        ReadOnly Property ScreenDisplay As IScreenDisplay
        ReadOnly Property Extent As IEnvelope
        ReadOnly Property GraphicsContainer As IGraphicsContainer
        Sub PartialRefresh(ByVal phase As esriViewDrawPhase, ByVal data As Object, ByVal envelope As IEnvelope)
    End Interface

    Public Interface IGraphicsContainer
        Sub AddElement(ByVal element As IElement, ByVal zorder As Integer)
        Sub DeleteAllElements()
        Sub MoveElementToGroup(ByVal element As IElement, ByVal group As IGroupElement)
    End Interface

    Public Class Map
        Implements IMap, IActiveView, IGraphicsContainer

        Private ReadOnly m_layers As New List(Of ILayer)

        Public Sub AddLayer(ByVal layer As ILayer)
            m_layers.Add(layer)
        End Sub

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return m_layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(ByVal index As Integer) As ILayer Implements IMap.Layer
            Get
                Return m_layers(index)
            End Get
        End Property

        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
        Public Property MapUnits As esriUnits Implements IMap.MapUnits

        Private ReadOnly Property SelectionSets As IEnumerable(Of SelectionSet)
            Get
                Return m_layers.OfType(Of IFeatureSelection)().Select(Function(l) CType(l.SelectionSet, SelectionSet))
            End Get
        End Property

        Public ReadOnly Property SelectionCount As Integer Implements IMap.SelectionCount
            Get
                Return SelectionSets.Sum(Function(s) s.Count)
            End Get
        End Property

        ''' <summary>The selected features of every layer, in layer order.</summary>
        Public ReadOnly Property FeatureSelection As IEnumFeature Implements IMap.FeatureSelection
            Get
                Return New FeatureEnumerator(SelectionSets.SelectMany(Function(s) s.Features))
            End Get
        End Property

        Public Sub ClearSelection() Implements IMap.ClearSelection
            For Each s In SelectionSets
                s.Features.Clear()
            Next
        End Sub

        Public ReadOnly Property FocusMap As IMap Implements IActiveView.FocusMap
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ScreenDisplay As IScreenDisplay = New ScreenDisplay() Implements IActiveView.ScreenDisplay

        ''' <summary>The box around every feature of the map.</summary>
        Public ReadOnly Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                ' ArcObjects gives the part of the map the view shows. This gives the union of all
                ' feature envelopes with no margin, and a map without features gives
                ' NetTopologySuite's null envelope.
                Dim box As New NetTopologySuite.Geometries.Envelope()
                For Each featureLayer In m_layers.OfType(Of IFeatureLayer)()
                    For Each f In CType(featureLayer.FeatureClass, FeatureClass).Features
                        box.ExpandToInclude(CType(f.Shape, GeometryBase).ToNts().EnvelopeInternal)
                    Next
                Next
                Return New Envelope(box)
            End Get
        End Property

        Public ReadOnly Property GraphicsContainer As IGraphicsContainer Implements IActiveView.GraphicsContainer
            Get
                Return Me
            End Get
        End Property

        Public Sub PartialRefresh(ByVal phase As esriViewDrawPhase, ByVal data As Object, ByVal envelope As IEnvelope) Implements IActiveView.PartialRefresh
        End Sub

        ''' <summary>The graphic elements, in the order they were added.</summary>
        Public ReadOnly Property Elements As New List(Of IElement)

        Public Sub AddElement(ByVal element As IElement, ByVal zorder As Integer) Implements IGraphicsContainer.AddElement
            Elements.Add(element)
        End Sub

        Public Sub DeleteAllElements() Implements IGraphicsContainer.DeleteAllElements
            Elements.Clear()
        End Sub

        Public Sub MoveElementToGroup(ByVal element As IElement, ByVal group As IGroupElement) Implements IGraphicsContainer.MoveElementToGroup
            Elements.Remove(element)
            CType(group, GroupElement).Elements.Add(element)
        End Sub
    End Class

End Namespace
