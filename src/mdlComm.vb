' Draws one graphic on an ArcGIS active view, choosing the element type from the geometry type and
' styling it from a single simple fill symbol. AddCreateElement clears the view's graphics first,
' so each call leaves only its own shape. A point is drawn as a cross of two short polylines:
' AddCreateElement builds each arm by calling itself, and GroupElements merges the arms into one
' group element. ConvertEnvelope2Polygon separately turns an envelope into a closed polygon ring.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Controls

Module mdlComm

    ''' <summary>
    ''' 在指定数据视图中画一个指定类型的图形
    ''' </summary>
    ''' <param name="pGeom">几何</param>
    ''' <param name="pAV">数据视图</param>
    ''' <param name="pSymbol">填充色（几何类型为点或线时只用其轮廓线）</param>
    ''' <returns>返回画好的Element</returns>
    Function AddCreateElement(ByVal pGeom As IGeometry, _
                     ByVal pAV As IActiveView, _
                     ByVal pSymbol As ISimpleFillSymbol) As IElement
        ' Any exception in any branch is caught below, and the function then returns Nothing with
        ' no message.
        Try
            Dim pElement As IElement = Nothing
            Dim pGraphicsContainer As IGraphicsContainer = pAV
            Dim pFillShapeElement As IFillShapeElement
            ' Every existing graphic is removed before drawing, so the view only ever shows the
            ' latest shape; recursive calls for a point clear it again.
            pGraphicsContainer.DeleteAllElements()
            ' Geometry types outside the five handled here add nothing, and the function still
            ' returns Nothing and refreshes.
            If pGeom.GeometryType = esriGeometryType.esriGeometryEnvelope Then
                pElement = New RectangleElement
                pElement.Geometry = pGeom
                pFillShapeElement = pElement
                pFillShapeElement.Symbol = pSymbol
                pGraphicsContainer.AddElement(pElement, 0)
            ElseIf pGeom.GeometryType = esriGeometryType.esriGeometryCircularArc Then
                pElement = New CircleElement
                pElement.Geometry = pGeom
                pFillShapeElement = pElement
                pFillShapeElement.Symbol = pSymbol
                pGraphicsContainer.AddElement(pElement, 0)
            ElseIf pGeom.GeometryType = esriGeometryType.esriGeometryPolyline Then
                pElement = New LineElement
                pElement.Geometry = pGeom
                Dim pLineElement As ILineElement
                pLineElement = pElement
                ' Line elements take a line symbol, so only the outline of the fill symbol is used
                ' here.
                pLineElement.Symbol = pSymbol.Outline
                pGraphicsContainer.AddElement(pElement, 0)
            ElseIf pGeom.GeometryType = esriGeometryType.esriGeometryPolygon Then
                pElement = New PolygonElement
                pElement.Geometry = pGeom
                pFillShapeElement = pElement
                pFillShapeElement.Symbol = pSymbol
                pGraphicsContainer.AddElement(pElement, 0)
            ElseIf pGeom.GeometryType = esriGeometryType.esriGeometryPoint Then
                Dim pPoint1 As IPoint
                Dim pPoint2 As IPoint
                Dim pPoint3 As IPoint
                Dim pPoint4 As IPoint
                Dim pFromPoint As IPoint
                pPoint1 = New Point
                pPoint2 = New Point
                pPoint3 = New Point
                pPoint4 = New Point

                pFromPoint = pGeom
                ' Each arm reaches width/40 either side of the point, so a cross is one twentieth
                ' of the view width; for an extent 800 units wide the arms run 20 units each way,
                ' 40 in total.
                pPoint1.PutCoords(pFromPoint.X - pAV.Extent.Width / 20 / 2, pFromPoint.Y)
                pPoint2.PutCoords(pFromPoint.X + pAV.Extent.Width / 20 / 2, pFromPoint.Y)
                pPoint3.PutCoords(pFromPoint.X, pFromPoint.Y - pAV.Extent.Width / 20 / 2)
                pPoint4.PutCoords(pFromPoint.X, pFromPoint.Y + pAV.Extent.Width / 20 / 2)

                Dim pPolyline1 As IPolyline
                Dim pPolyline2 As IPolyline
                pPolyline1 = New Polyline
                pPolyline2 = New Polyline

                ' The arms take the map's spatial reference so they line up with the map's
                ' coordinates.
                pPolyline1.SpatialReference = pAV.FocusMap.SpatialReference
                pPolyline2.SpatialReference = pAV.FocusMap.SpatialReference

                pPolyline1.FromPoint = pPoint1
                pPolyline1.ToPoint = pPoint2
                pPolyline2.FromPoint = pPoint3
                pPolyline2.ToPoint = pPoint4
                Dim pElement1 As IElement
                Dim pElement2 As IElement
                pElement1 = AddCreateElement(pPolyline1, pAV, pSymbol)
                pElement2 = AddCreateElement(pPolyline2, pAV, pSymbol)
                ' The second call cleared the view, so the first arm is added back before grouping.
                pGraphicsContainer.AddElement(pElement1, 0)
                GroupElements(pAV, pElement1, pElement2)
            End If
            AddCreateElement = pElement
            ' Redraws only the graphics and selection phases over the current extent, which is
            ' lighter than a full refresh.
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGraphics, Nothing, pAV.Extent)
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGeoSelection, Nothing, pAV.Extent)
        Catch ex As Exception
            AddCreateElement = Nothing
        End Try
    End Function



    ''' <summary>
    ''' Both elements must already be in the view's graphics container, because MoveElementToGroup
    ''' takes them from there before the group is added at index 0; errors are silently ignored.
    ''' </summary>
    Sub GroupElements(ByVal pActiveView As IActiveView, ByVal pE1 As IElement, ByVal pE2 As IElement)
        Try
            Dim pGroupElement As IGroupElement
            pGroupElement = New GroupElement
            Dim pGraphicsContainer As IGraphicsContainer
            pGraphicsContainer = pActiveView.GraphicsContainer
            pGraphicsContainer.MoveElementToGroup(pE1, pGroupElement)
            pGraphicsContainer.MoveElementToGroup(pE2, pGroupElement)
            pGraphicsContainer.AddElement(pGroupElement, 0)
        Catch ex As Exception
        End Try
    End Sub

    Function ConvertEnvelope2Polygon(ByVal pEn As IEnvelope) As IPolygon
        ' The ring runs lower-left, upper-left, upper-right, lower-right, and repeats lower-left
        ' so that it ends where it started.
        Dim ipPointCollection As IPointCollection = New PolygonClass
        With ipPointCollection
            .AddPoint(pEn.LowerLeft)
            .AddPoint(pEn.UpperLeft)
            .AddPoint(pEn.UpperRight)
            .AddPoint(pEn.LowerRight)
            .AddPoint(pEn.LowerLeft)
        End With
        ConvertEnvelope2Polygon = ipPointCollection
    End Function

End Module
