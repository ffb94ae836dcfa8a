' Implements a user control that builds a buffer polygon around geometries, draws it on the map
' and uses it to select features in chosen layers. A host first calls InitForm, which gathers the
' map's selected feature shapes, or InitDrawShapeForm, which takes one drawn shape. Both fill the
' point, polyline and polygon collections, set the direction choices and default distances, and
' build the layer grid. The generate, query and statistics buttons then run GetBufferPolygon,
' which validates distances and unions per-geometry buffers into m_pBufferPolygon, and
' DrawBufferPolygon, which shows that polygon as a graphic. The query and statistics handlers then
' select intersecting features in each ticked layer and raise OnSelFeatureColChange, and the
' statistics handler also opens FrmStatistic.
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display

''' <summary>
''' Holds the map, the gathered geometries, the validated distances and the last buffer result
''' between the initialisation call and the button handlers. The handlers rely on an initialisation
''' call having set m_pMap and bound the grid.
''' </summary>
Public Class UCBuffer
    ' 缓冲方式：内/外缓冲，无论缓冲方式如何，缓冲区里的被包含的区域删除
    Public Enum BufferMode
        ''' <summary>
        ''' The values start at 1, so 0 is not a member. It is still the default of the bufMode
        ''' field, and GetBufferPolygon gives it its own case, which buffers every geometry outward
        ''' without removing the polygons themselves.
        ''' </summary>
        OUTSIDEMODE = 1 '外缓冲
        INSIDEMODE = 2  '内缓冲
        ALLSIDEMODE = 3 '所有
    End Enum

    ' 输入变量
    Private m_pMap As IMap

    ' 输出变量
    Private m_pBufferPolygon As IPolygon

    ' 缓冲的符号
    Private m_pFillSymbol As ISimpleFillSymbol

    ' 要缓冲的几何
    Private m_pPoints As New Collection
    ''' <summary>
    ''' Each collection is 1-based and is only appended to by the initialisation methods; nothing
    ''' here empties them, so a second initialisation call adds to what is already stored.
    ''' GetBufferPolygon walks them in the order points, polylines, polygons.
    ''' </summary>
    Private m_pPolylines As New Collection
    ''' <summary>
    ''' Envelopes end up here as polygons, so every item can be cast to IPolygon.
    ''' </summary>
    Private m_pPolygons As New Collection

    ''' <summary>
    ''' Read only by CheckBufferDistance, to pick the maximum allowed distance.
    ''' </summary>
    Private m_pMapUnit As esriUnits ' 地图单位
    ''' <summary>
    ''' Copied from the text box only when every check in CheckBufferDistance passes; otherwise it
    ''' keeps its previous value.
    ''' </summary>
    Private m_OuterDist As Double ' 输入的外缓冲距离
    ''' <summary>
    ''' Passed to Buffer as a negative distance, so a positive value shrinks polygons inward.
    ''' </summary>
    Private m_InnerDist As Double ' 输入的内缓冲距离

    ' 定义事件
    Public Event OnSelFeatureColChange As OnSelChangedEventHandler  ' 当选择图层发生变化时

    '初始化窗体（以选择图层要素的方式进行缓冲）
    ''' <summary> 初始化窗体，参数为输入的地图对象和系统缓冲面符号</summary>
    ''' <param name="pMap">输入的地图对象</param>
    ''' <param name="pFillSymbol">系统缓冲面符号</param>
    Public Function InitForm(ByVal pMap As IMap, ByVal pFillSymbol As ISimpleFillSymbol) As Boolean
        ' An empty selection returns False before any field is set, leaving the control
        ' uninitialised.
        Try
            ' 检查是否选中了要素，如果没有选中要素则出错返回
            If pMap.SelectionCount = 0 Then
                MsgBox("没有被选中的要素，请首先选择要素后再运行本功能。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                Return False   ' 没有需要缓冲的要素，出错返回
            End If

            ' The True set here is later replaced by the InitColumn result, so the grid build
            ' decides the final return value.
            InitForm = True
            m_pFillSymbol = pFillSymbol
            m_pMap = pMap

            '保存地图中所有被选中的要素
            Dim pEnumFeature As IEnumFeature
            Dim pFeature As IFeature
            Dim pGeometry As IGeometry
            Dim pTopoOper As ITopologicalOperator2

            '获取所有要素的Shape,并设置坐标系
            pEnumFeature = CType(pMap.FeatureSelection, IEnumFeature)

            ' Shapes come from ShapeCopy, so the projecting and simplifying below change copies,
            ' not the features stored in the layers.
            pFeature = pEnumFeature.Next
            Do Until pFeature Is Nothing
                pGeometry = pFeature.ShapeCopy
                ' Features with no shape or an empty shape are skipped through the NextFeature
                ' label, which still advances the enumerator so the loop ends.
                If pGeometry Is Nothing Then GoTo NextFeature
                If pGeometry.IsEmpty Then GoTo NextFeature

                '将几何强制转换为地图单位
                pGeometry.Project(pMap.SpatialReference)
                ' Geometry types other than these four, such as multipoints, are dropped without
                ' any message.
                Select Case pGeometry.GeometryType
                    Case esriGeometryType.esriGeometryPoint
                        m_pPoints.Add(pGeometry)
                    Case esriGeometryType.esriGeometryPolyline
                        pTopoOper = pGeometry
                        ' Clearing IsKnownSimple makes Simplify actually run instead of skipping
                        ' the work. The topological operations used later expect simple geometry.
                        pTopoOper.IsKnownSimple = False
                        pTopoOper.Simplify()
                        m_pPolylines.Add(pGeometry)
                    Case esriGeometryType.esriGeometryPolygon
                        pTopoOper = pGeometry
                        pTopoOper.IsKnownSimple = False
                        pTopoOper.Simplify()
                        m_pPolygons.Add(pGeometry)
                    Case esriGeometryType.esriGeometryEnvelope
                        pTopoOper = pGeometry
                        pTopoOper.IsKnownSimple = False
                        pTopoOper.Simplify()
                        ' The envelope is stored as the polygon returned by
                        ' ConvertEnvelope2Polygon, not as the envelope itself.
                        m_pPolygons.Add(ConvertEnvelope2Polygon(pGeometry))
                End Select
NextFeature:
                pFeature = pEnumFeature.Next
            Loop
            ' 初始化缓冲的距离
            If TypeOf pMap.SpatialReference Is IProjectedCoordinateSystem Then
                txtInnerDist.Text = "1"
                txtOuterDist.Text = "10"
            ElseIf TypeOf pMap.SpatialReference Is IGeographicCoordinateSystem Then
                txtInnerDist.Text = "0.00001"
                txtOuterDist.Text = "0.0001"
            End If

            ' A selection can mix points, lines and polygons, so all three directions are offered,
            ' and the direction starts as outward.
            SetBufferMode("SELECTFEATURE")

            ' 设置缓冲单位
            Select Case pMap.MapUnits
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriUnknownUnits
                    Label5.Text = "未知单位"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriCentimeters
                    Label5.Text = "厘米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriDecimalDegrees
                    Label5.Text = "度"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriDecimeters
                    Label5.Text = "分米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriFeet
                    Label5.Text = "英尺"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriInches
                    Label5.Text = "英寸"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriKilometers
                    Label5.Text = "公里"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMeters
                    Label5.Text = "米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMiles
                    Label5.Text = "英里"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMillimeters
                    Label5.Text = "毫米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriPoints
                    Label5.Text = "点"
            End Select
            ' Stored so CheckBufferDistance can tell degree maps from the rest.
            m_pMapUnit = pMap.MapUnits

            InitForm = InitColumn()
        Catch ex As Exception
            InitForm = False
            MsgBox("在设置图层是否参与缓冲查询/统计过程中出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try
    End Function
    
    '初始化列
    Private Function InitColumn() As Boolean
        ' Starts True and turns False only when building or binding the table throws.
        Dim blnResult As Boolean = True

        Try
            Dim pTable As DataTable = Nothing
            Dim pColumn As DataColumn

            pTable = New DataTable

            GridView1.OptionsCustomization.AllowColumnMoving = False
            pColumn = New DataColumn
            ' Column 选择 holds each layer's tick box. The query and statistics handlers read it as
            ' Boolean, and ChkSel writes it for all rows at once.
            pColumn.DataType = Type.GetType("System.Boolean")
            pColumn.ColumnName = "选择"
            pColumn.Caption = "选择"
            pTable.Columns.Add(pColumn)

            pColumn = New DataColumn
            pColumn.DataType = Type.GetType("System.String")
            pColumn.ColumnName = "图层名"
            pColumn.Caption = "图层名"
            ' Layer names are read-only because GetLayerByName later uses this text to find the
            ' layer again.
            pColumn.ReadOnly = True
            pTable.Columns.Add(pColumn)

            Dim lLayerCount As Long
            Dim pLayer As ILayer
            Dim pFeatLayer As IFeatureLayer
            Dim pRow As DataRow
            ' Only layers returned by m_pMap.Layer that are visible feature layers with Selectable
            ' set get a row. Visibility is checked again at query time in SelectFeaturesInLayer.
            For lLayerCount = 0 To m_pMap.LayerCount - 1
                pLayer = m_pMap.Layer(lLayerCount)
                If pLayer.Visible And TypeOf pLayer Is IFeatureLayer Then
                    pFeatLayer = CType(pLayer, IFeatureLayer)
                    If pFeatLayer.Selectable Then
                        pRow = pTable.NewRow()
                        ' Every row starts unticked, so the user must tick at least one layer
                        ' before querying.
                        pRow("选择") = False
                        pRow("图层名") = pFeatLayer.Name
                        pTable.Rows.Add(pRow)
                    End If
                End If
            Next
            ' 把他加到网格中
            Dim pDataView As New DataView(pTable)
            ' The table is bound through a DataView. ChkSel_CheckedChanged and the button handlers
            ' cast DataSource back to DataView, so the binding type must stay DataView.
            gridCtrl.DataSource = pDataView
            gridCtrl.RefreshDataSource()
            gridCtrl.Refresh()

        Catch ex As Exception
            blnResult = False
            MsgBox("在设置图层是否参与缓冲查询/统计过程中出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Rebuilds the direction radio group for the kind of input, then sets outward mode through
    ''' SetBufferModeCtrl, so after any listed case bufMode is OUTSIDEMODE and only the outer box is
    ''' enabled. A string not listed leaves the group empty and bufMode unchanged.
    ''' rdGrpBufferDirect_SelectedIndexChanged matches on the description text, so a caption changed
    ''' here must be changed there too.
    ''' </summary>
    Private Sub SetBufferMode(ByVal sBufferMode As String)
        rdGrpBufferDirect.Properties.Items.Clear()
        Select Case sBufferMode
            Case "POINT"
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.OUTSIDEMODE, "向外缓冲"))

                SetBufferModeCtrl("OUTSIDE")
                ' A single point gets only the outward choice, and the clear button starts
                ' disabled until a buffer is generated or queried.
                btnClearBuffer.Enabled = False
            Case "POLYLINE"
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.OUTSIDEMODE, "向外缓冲"))

                SetBufferModeCtrl("OUTSIDE")

            ' Polygon-like inputs and feature selections get all three directions, since only
            ' polygons use the inner distance.
            Case "POLYGON", "CIRCLE", "RECT", "SELECTFEATURE"
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.OUTSIDEMODE, "向外缓冲"))
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.INSIDEMODE, "向内缓冲"))
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.ALLSIDEMODE, "双向缓冲"))

                SetBufferModeCtrl("OUTSIDE")

            ' An empty string gives the same three choices as the polygon case.
            Case ""
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.OUTSIDEMODE, "向外缓冲"))
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.INSIDEMODE, "向内缓冲"))
                rdGrpBufferDirect.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(BufferMode.ALLSIDEMODE, "双向缓冲"))

                SetBufferModeCtrl("OUTSIDE")

        End Select

    End Sub

    ' 初始化窗体（以绘制的方式进行缓冲）
    ' Input: pMap，地图对象
    '       pGeometry，绘制的几何对象
    '       pFillSymbol，系统缓冲面符号
    Public Function InitDrawShapeForm(ByVal pMap As IMap, ByVal pGeometry As IGeometry, ByVal pFillSymbol As ISimpleFillSymbol) As Boolean
        ' Unlike InitForm there is no selection check. A Nothing geometry throws here and ends in
        ' the Catch, returning False.
        Try
            InitDrawShapeForm = True
            m_pFillSymbol = pFillSymbol
            m_pMap = pMap

            ' A geometry type not handled here adds nothing and never calls SetBufferMode, so
            ' bufMode keeps its default of 0.
            Select Case pGeometry.GeometryType
                Case esriGeometryType.esriGeometryPoint
                    ' The drawn shape is stored as passed in, without the Project call InitForm
                    ' applies, so it must already be in the map's units for the distances to
                    ' match.
                    m_pPoints.Add(pGeometry)
                    SetBufferMode("POINT")
                Case esriGeometryType.esriGeometryPolyline
                    Dim pTopoOper As ITopologicalOperator2 = CType(pGeometry, ITopologicalOperator2)
                    pTopoOper.IsKnownSimple = False
                    pTopoOper.Simplify()
                    m_pPolylines.Add(pGeometry)
                    SetBufferMode("POLYLINE")
                Case esriGeometryType.esriGeometryPolygon
                    Dim pTopoOper2 As ITopologicalOperator2 = CType(pGeometry, ITopologicalOperator2)
                    pTopoOper2.IsKnownSimple = False
                    pTopoOper2.Simplify()
                    m_pPolygons.Add(pGeometry)
                    SetBufferMode("POLYGON")
                Case esriGeometryType.esriGeometryEnvelope
                    ' Here the envelope is converted first, and the resulting polygon is what gets
                    ' simplified and stored.
                    Dim pGeom As IGeometry = ConvertEnvelope2Polygon(pGeometry)

                    Dim pTopoOper As ITopologicalOperator2 = CType(pGeom, ITopologicalOperator2)
                    pTopoOper.IsKnownSimple = False
                    pTopoOper.Simplify()
                    m_pPolygons.Add(pGeom)
                    SetBufferMode("RECT")

            End Select
            ' 初始化缓冲的距离
            If TypeOf pMap.SpatialReference Is IProjectedCoordinateSystem Then
                txtInnerDist.Text = "1"
                txtOuterDist.Text = "10"
            ElseIf TypeOf pMap.SpatialReference Is IGeographicCoordinateSystem Then
                txtInnerDist.Text = "0.00001"
                txtOuterDist.Text = "0.0001"
            End If

            ' 设置缓冲单位
            Select Case pMap.MapUnits
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriUnknownUnits
                    Label5.Text = "未知单位"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriCentimeters
                    Label5.Text = "厘米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriDecimalDegrees
                    Label5.Text = "度"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriDecimeters
                    Label5.Text = "分米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriFeet
                    Label5.Text = "英尺"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriInches
                    Label5.Text = "英寸"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriKilometers
                    Label5.Text = "公里"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMeters
                    Label5.Text = "米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMiles
                    Label5.Text = "英里"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriMillimeters
                    Label5.Text = "毫米"
                Case ESRI.ArcGIS.esriSystem.esriUnits.esriPoints
                    Label5.Text = "点"
            End Select
            m_pMapUnit = pMap.MapUnits
            ' As in InitForm, the grid build result becomes the return value.
            InitDrawShapeForm = InitColumn()
        Catch ex As Exception
            InitDrawShapeForm = False
            MsgBox("在设置图层是否参与缓冲查询/统计过程中出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try
    End Function

    ' 检查缓冲距离输入是否有效
    Private Function CheckBufferDistance() As Boolean
        ' Validates the two distance boxes and copies them to m_OuterDist and m_InnerDist. Only
        ' enabled boxes are checked, so the current buffer direction decides which value must be
        ' valid. Returns False after showing a message at the first failed check.
        Dim dTmpInnerDist, dTmpOuterDist As Double
        Dim dMaxDist As Double
        Dim blnResult As Boolean = True
        dTmpOuterDist = 0
        dTmpInnerDist = 0
        dMaxDist = 0

        If m_pMapUnit = esriUnits.esriDecimalDegrees Then
            ' Degree maps allow at most 10 and all other maps allow 100000. Example: an outer
            ' distance of 15 fails the range check on a degree map but passes on a metre map.
            dMaxDist = 10
        Else
            dMaxDist = 100000    ' 不管地图是什么单位，都允许缓冲的最大范围是10万个单位（还得考虑选择的缓冲对象已经和地图单位强制转换）
        End If

        ' Each value is parsed on its own, so bad text in one box leaves the other's value intact.
        ' A value that failed to parse stays 0, and the zero checks below then reject an enabled
        ' box holding bad text.
        Try
            dTmpOuterDist = CDbl(Trim(txtOuterDist.Text))
        Catch ex As System.Exception

        End Try
        Try
            dTmpInnerDist = CDbl(Trim(txtInnerDist.Text))
        Catch ex As System.Exception

        End Try
      
        ' A disabled box skips both checks, so its parsed value, possibly 0, is still stored
        ' below. Only zero and values above the maximum are rejected.
        If txtOuterDist.Enabled Then
            ' 检查输入处理
            If dTmpOuterDist = 0 Then
                MsgBox("请输入合适的向外缓冲大小。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "错误")
                Return False
            End If
            If dTmpOuterDist > dMaxDist Then
                MsgBox("输入的向外缓冲范围过大,请重新输入。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "错误")
                Return False
            End If
        End If

        If txtInnerDist.Enabled Then
            ' 检查输入处理
            If dTmpInnerDist = 0 Then
                MsgBox("请输入合适的向内缓冲大小。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "错误")
                Return False
            End If
            If dTmpInnerDist > dMaxDist Then
                MsgBox("输入的向内缓冲范围过大,请重新输入。", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "错误")
                Return False
            End If
        End If

        ' Both fields are written only after every enabled box has passed.
        m_OuterDist = dTmpOuterDist
        m_InnerDist = dTmpInnerDist
        Return blnResult
    End Function

    ' 生成缓冲多边形
    Private Sub GetBufferPolygon()
        ' Builds one polygon from all stored geometries and stores it in m_pBufferPolygon. Each
        ' geometry is buffered on its own, and the result is unioned into pPolygon, with the first
        ' result starting the union. If all three collections are empty, pPolygon stays Nothing.
        Dim i As Long
        Dim pTopoOper As ITopologicalOperator
        Dim pPolygon, pTmpPolygon As IPolygon
        Dim pPoint As IPoint
        Dim pPolyline As IPolyline
        Dim pProjPolygon As IPolygon
        Dim pResultPolygon As IPolygon
        ' Cleared first so that a failed distance check or an exception leaves Nothing.
        ' DrawBufferPolygon then returns early, and the query and statistics handlers skip
        ' selection.
        m_pBufferPolygon = Nothing

        ' 1.检查缓冲距离输入是否有效
        If Not CheckBufferDistance() Then
            Exit Sub
        End If

        Try
            pPolygon = Nothing
            ' Case 0 is reached only when bufMode was never set, such as after InitDrawShapeForm
            ' received an unhandled geometry type. It buffers everything outward and keeps the
            ' polygons' own area inside the result.
            Select Case bufMode
                Case CType(0, BufferMode)
                    ' 生成要素的缓冲
                    ' 生成点的缓冲
                    For i = 1 To m_pPoints.Count
                        pPoint = CType(m_pPoints.Item(i), IPoint)
                        pTopoOper = pPoint
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not pPolygon Is Nothing Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成线的缓冲
                    For i = 1 To m_pPolylines.Count
                        pPolyline = CType(m_pPolylines.Item(i), IPolyline)
                        pTopoOper = pPolyline
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成多边形的缓冲区
                    For i = 1 To m_pPolygons.Count
                        pProjPolygon = CType(m_pPolygons.Item(i), IPolygon)
                        pTopoOper = pProjPolygon
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                ' In outward mode, points and lines give filled buffers, while each polygon gives
                ' only the ring outside its boundary.
                Case BufferMode.OUTSIDEMODE

                    ' 生成要素的向外缓冲
                    ' 生成点的缓冲
                    For i = 1 To m_pPoints.Count
                        pPoint = CType(m_pPoints.Item(i), IPoint)
                        pTopoOper = pPoint
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成线的缓冲
                    For i = 1 To m_pPolylines.Count
                        pPolyline = CType(m_pPolylines.Item(i), IPolyline)
                        pTopoOper = pPolyline
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成多边形的缓冲区
                    For i = 1 To m_pPolygons.Count
                        pProjPolygon = CType(m_pPolygons.Item(i), IPolygon)
                        pTopoOper = pProjPolygon
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)
                        pTopoOper = pTmpPolygon

                        ' 把原地图要素删除
                        pResultPolygon = pTopoOper.Difference(pProjPolygon)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pResultPolygon)
                        Else
                            pPolygon = pResultPolygon
                        End If
                    Next

                ' In inward mode, points and lines are still buffered outward by m_OuterDist.
                ' CheckBufferDistance stores that value even though its box is disabled in this
                ' mode; only polygons use m_InnerDist.
                Case BufferMode.INSIDEMODE

                    ' 生成要素的向内缓冲
                    ' 生成点的缓冲
                    For i = 1 To m_pPoints.Count
                        pPoint = CType(m_pPoints.Item(i), IPoint)
                        pTopoOper = pPoint
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成线的缓冲
                    For i = 1 To m_pPolylines.Count
                        pPolyline = CType(m_pPolylines.Item(i), IPolyline)
                        pTopoOper = pPolyline
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    For i = 1 To m_pPolygons.Count
                        pProjPolygon = CType(m_pPolygons.Item(i), IPolygon)
                        pTopoOper = pProjPolygon
                        ' The negative distance shrinks the polygon, and the original minus the
                        ' shrunk copy is the band just inside the boundary. Example: a 10 by 10
                        ' square with inner distance 1 shrinks to 8 by 8, leaving a band 1 wide;
                        ' an inner distance of 5 or more shrinks it away and leaves the whole
                        ' square.
                        pTmpPolygon = pTopoOper.Buffer(-m_InnerDist)

                        ' 求出缓冲区的内部区域
                        pResultPolygon = pTopoOper.Difference(pTmpPolygon)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pResultPolygon)
                        Else
                            pPolygon = pResultPolygon
                        End If
                    Next

                ' In two-way mode, each polygon contributes its inner band unioned with its outer
                ' ring, giving a band that straddles the boundary.
                Case BufferMode.ALLSIDEMODE

                    ' 生成要素的向内外缓冲
                    ' 生成点的缓冲
                    For i = 1 To m_pPoints.Count
                        pPoint = CType(m_pPoints.Item(i), IPoint)
                        pTopoOper = pPoint
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成线的缓冲
                    For i = 1 To m_pPolylines.Count
                        pPolyline = CType(m_pPolylines.Item(i), IPolyline)
                        pTopoOper = pPolyline
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)

                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pTmpPolygon)
                        Else
                            pPolygon = pTmpPolygon
                        End If
                    Next

                    ' 生成多边形的缓冲区
                    Dim pInBufferPolygon, pOutBufferPolygon As IGeometry
                    ' These new polygons are replaced on every pass and only hold the latest
                    ' polygon's pieces.
                    pInBufferPolygon = New PolygonClass
                    pOutBufferPolygon = New PolygonClass

                    For i = 1 To m_pPolygons.Count
                        pProjPolygon = CType(m_pPolygons.Item(i), IPolygon)
                        pTopoOper = pProjPolygon

                        ' 生成内缓冲
                        pTmpPolygon = pTopoOper.Buffer(-m_InnerDist)
                        ' pTopoOper still refers to the original polygon here, so this is the
                        ' original minus its shrunk copy.
                        pInBufferPolygon = pTopoOper.Difference(pTmpPolygon)

                        ' 生成外缓冲
                        pTmpPolygon = pTopoOper.Buffer(m_OuterDist)
                        ' pTopoOper is switched to the grown buffer so that the difference removes
                        ' the original polygon from it.
                        pTopoOper = pTmpPolygon
                        pOutBufferPolygon = pTopoOper.Difference(pProjPolygon)

                        ' 合并内外缓冲区
                        pTopoOper = pInBufferPolygon
                        ' Example: a 10 by 10 square with inner distance 1 and outer distance 2
                        ' yields a band from 1 inside to 2 outside the edge, 3 wide in all.
                        pResultPolygon = pTopoOper.Union(pOutBufferPolygon)

                        ' 加到多边形中
                        ' 不断地连接生成的多边形
                        If Not (pPolygon Is Nothing) Then
                            pTopoOper = pPolygon
                            pPolygon = pTopoOper.Union(pResultPolygon)
                        Else
                            pPolygon = pResultPolygon
                        End If
                    Next
            End Select

            ' Reached only when no exception occurred; otherwise m_pBufferPolygon stays Nothing
            ' from the start of the method.
            m_pBufferPolygon = pPolygon
        Catch ex As Exception
            MsgBox("在生成缓冲多边形时出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try
    End Sub

    ' 在地图中画出缓冲多边形
    Private Sub DrawBufferPolygon()
        ' Nothing means there is no valid buffer, so nothing is drawn and the existing graphics
        ' stay on the map.
        If m_pBufferPolygon Is Nothing Then Exit Sub

        Dim pAV As IActiveView
        Dim pGraphicContainer As IGraphicsContainer
        Dim pElem As IElement
        Dim pPEle As IPolygonElement
        Dim pFSElem As IFillShapeElement
        pAV = CType(m_pMap, IActiveView)

        ' 显示这个多边形
        pGraphicContainer = pAV.GraphicsContainer
        ' Every element in the map's graphics container is deleted, not just an earlier buffer, so
        ' only this buffer graphic remains.
        pGraphicContainer.DeleteAllElements()

        pPEle = New PolygonElementClass
        pElem = pPEle
        pElem.Geometry = m_pBufferPolygon
        pFSElem = pPEle
        ' The fill symbol passed at initialisation styles the polygon.
        pFSElem.Symbol = m_pFillSymbol

        pGraphicContainer.AddElement(pElem, 0)

        ' Both the graphics phase and the selection phase are redrawn over the current extent.
        pAV.PartialRefresh(esriViewDrawPhase.esriViewGraphics, Nothing, pAV.Extent)
        pAV.PartialRefresh(esriViewDrawPhase.esriViewGeoSelection, Nothing, pAV.Extent)
    End Sub

    ' 根据图层在地图中的名称找到图层
    Private Function GetLayerByName(ByVal strLayerName As String) As ILayer
        ' Returns the first feature layer whose name matches regardless of case, or Nothing if
        ' none matches. Two layers with the same name resolve to the first in map order.
        Dim lLayerCount As Long
        Dim pLayer As ILayer
        Dim pFeatLayer As IFeatureLayer
        GetLayerByName = Nothing

        For lLayerCount = 0 To m_pMap.LayerCount - 1
            pLayer = m_pMap.Layer(lLayerCount)
            If TypeOf pLayer Is IFeatureLayer Then
                pFeatLayer = CType(pLayer, IFeatureLayer)
                If UCase(pFeatLayer.Name) = UCase(strLayerName) Then
                    Return pLayer
                End If
            End If
        Next
    End Function

    ' 根据几何对象在地图中选择要素
    Private Sub SelectFeaturesInLayer(ByVal pFeatureLayer As IFeatureLayer, ByVal pGeometry As IGeometry)
        ' Adds features of the layer that intersect the geometry to that layer's existing
        ' selection. The callers clear the map selection first, so after their loop each layer
        ' holds only its own hits. An invisible layer is left untouched, and errors are reported
        ' per layer without stopping the caller's loop.
        Dim pSpatialFilter As ISpatialFilter
        Dim pFeatSel As IFeatureSelection
        Dim pSelEnv As ISelectionEnvironment

        Try
            ' 这个层可见
            If Not pFeatureLayer.Visible Then
                Exit Sub
            End If

            ' 设置查询的空间过滤
            pSpatialFilter = New SpatialFilter
            pSpatialFilter.Geometry = pGeometry
            pSpatialFilter.GeometryField = pFeatureLayer.FeatureClass.ShapeFieldName
            ' Intersects picks features that touch or overlap the buffer, not only those lying
            ' wholly inside it.
            pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects

            ' 选择这个图层的要素
            pFeatSel = pFeatureLayer

            pSelEnv = New SelectionEnvironment
            pSelEnv.CombinationMethod = esriSelectionResultEnum.esriSelectionResultAdd
            ' False asks for all matching features rather than just one.
            pFeatSel.SelectFeatures(pSpatialFilter, pSelEnv.CombinationMethod, False)
        Catch ex As Exception
            MsgBox("在根据缓冲多边形查询图层  " & pFeatureLayer.Name & " 要素时出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try
    End Sub

#Region "各种控件事件"
    ' 设置是否参加统计/查询
    ' 当选择CheckBox时，所有当选择
    Private Sub ChkSel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSel.CheckedChanged
        ' Sets the tick of every row to the state of ChkSel; no row is added or removed.
        Try
            Dim pDataView As DataView = CType(Me.gridCtrl.DataSource, DataView)
            Dim pTable As DataTable = pDataView.Table
            Dim lRowCount As Long
            Dim pRow As DataRow

            For lRowCount = 0 To pTable.Rows.Count - 1
                pRow = pTable.Rows(lRowCount)
                pRow("选择") = Me.ChkSel.Checked
            Next
        Catch ex As Exception
            MsgBox("在设置图层是否参与缓冲查询/统计过程中出现错误。错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "错误")
        End Try
    End Sub

    ''' <summary>
    ''' Builds and draws the buffer only; no features are selected. The clear button is enabled even
    ''' if validation failed.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        GetBufferPolygon()
        DrawBufferPolygon()
        btnClearBuffer.Enabled = True
    End Sub

    ' 进行查询
    Private Sub btnBufferView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBufferView.Click
        ' Requires at least one ticked layer before any buffer work. It then rebuilds the buffer
        ' from the current distances, clears the map selection and selects by the buffer in each
        ' ticked layer.
        Dim bIsSelSomeLayer As Boolean = False
        Dim pDataView As DataView = CType(Me.gridCtrl.DataSource, DataView)
        Dim pTable As DataTable = pDataView.Table
        Dim lRowCount, lRowsCount As Integer
        Dim pRow As DataRow
        Dim pFeatureLayer As IFeatureLayer

        lRowsCount = pTable.Rows.Count

        ' 检查是否有至少一个图层选中了进行查询
        For lRowCount = 0 To lRowsCount - 1
            If CType(pTable.Rows(lRowCount).Item("选择"), Boolean) Then
                bIsSelSomeLayer = True
                Exit For
            End If
        Next

        If bIsSelSomeLayer = False Then
            MsgBox("至少要选中一个图层进行查询！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If

        ' 1.生成缓冲并显示
        GetBufferPolygon()
        DrawBufferPolygon()

        ' 2.查找所有图层中包含于这个多边形的要素，并高亮显示
        If Not (m_pBufferPolygon Is Nothing) Then
            pDataView = CType(Me.gridCtrl.DataSource, DataView)
            pTable = pDataView.Table
            Dim bSelected As Boolean = False

            Dim pAV As IActiveView
            Dim sLayerName As String

            ' Clearing first makes the new selection hold only features found by the current
            ' buffer.
            m_pMap.ClearSelection()
            ' 遍历所有的图层
            For lRowCount = 0 To pTable.Rows.Count - 1
                pRow = pTable.Rows(lRowCount)
                If CType(pRow.Item("选择"), Boolean) Then
                    ' 这个层选择了
                    sLayerName = CStr(pRow.Item("图层名"))
                    ' A ticked row whose layer can no longer be found is skipped and does not
                    ' count toward raising the event.
                    pFeatureLayer = CType(GetLayerByName(sLayerName), IFeatureLayer)
                    If Not (pFeatureLayer Is Nothing) Then
                        SelectFeaturesInLayer(pFeatureLayer, m_pBufferPolygon)
                        bSelected = True
                    End If
                End If
            Next

            ' 发布选择图层改变了的事件
            If bSelected Then
                ' 激发发生选择图层变化时候的事件
                ' The event is raised once, after all layers have been processed.
                RaiseEvent OnSelFeatureColChange(Me, New System.EventArgs)
            End If

            ' 刷新窗口
            pAV = CType(m_pMap, IActiveView)
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGraphics, Nothing, pAV.Extent)
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGeoSelection, Nothing, pAV.Extent)
        End If

        btnClearBuffer.Enabled = True
    End Sub

    ' 显示统计分析结果
    Private Sub btnShowResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowResult.Click
        ' Follows the same flow as btnBufferView_Click, and also gathers the found layers and
        ' passes them to FrmStatistic.
        Dim bIsSelSomeLayer As Boolean = False
        Dim pDataView As DataView = CType(Me.gridCtrl.DataSource, DataView)
        Dim pTable As DataTable = pDataView.Table
        Dim lRowCount, lRowsCount As Integer
        Dim pRow As DataRow
        Dim pFeatureLayer As IFeatureLayer

        lRowsCount = pTable.Rows.Count

        ' 检查是否有至少一个图层选中了进行查询
        For lRowCount = 0 To lRowsCount - 1
            If CType(pTable.Rows(lRowCount).Item("选择"), Boolean) Then
                bIsSelSomeLayer = True
                Exit For
            End If
        Next

        If bIsSelSomeLayer = False Then
            MsgBox("至少要选中一个图层进行统计分析！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            Exit Sub
        End If

        ' 1.生成缓冲并显示
        GetBufferPolygon()
        DrawBufferPolygon()

        ' 2.查找所有图层中包含于这个多边形的要素，并高亮显示
        Dim pFeatureLayerCols As Collection = New Collection

        If Not (m_pBufferPolygon Is Nothing) Then
            pDataView = CType(Me.gridCtrl.DataSource, DataView)
            pTable = pDataView.Table
            Dim bSelected As Boolean = False

            Dim pAV As IActiveView
            Dim sLayerName As String

            m_pMap.ClearSelection()
            ' 遍历所有的图层
            For lRowCount = 0 To pTable.Rows.Count - 1
                pRow = pTable.Rows(lRowCount)
                If CType(pRow.Item("选择"), Boolean) Then
                    ' 这个层选择了
                    sLayerName = CStr(pRow.Item("图层名"))
                    pFeatureLayer = CType(GetLayerByName(sLayerName), IFeatureLayer)
                    If Not (pFeatureLayer Is Nothing) Then
                        ' The layer is collected before its selection runs, so the statistics form
                        ' gets every found layer in grid order, even one whose selection reported
                        ' an error.
                        pFeatureLayerCols.Add(pFeatureLayer)
                        SelectFeaturesInLayer(pFeatureLayer, m_pBufferPolygon)
                        bSelected = True
                    End If
                End If
            Next

            ' 发布选择图层改变了的事件
            If bSelected Then
                ' 激发发生选择图层变化时候的事件
                RaiseEvent OnSelFeatureColChange(Me, New System.EventArgs)
            End If

            ' 刷新窗口
            pAV = CType(m_pMap, IActiveView)
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGraphics, Nothing, pAV.Extent)
            pAV.PartialRefresh(esriViewDrawPhase.esriViewGeoSelection, Nothing, pAV.Extent)

            ' 3.显示统计分析窗口
            Dim pForm As FrmStatistic = New FrmStatistic
            ' The dialog opens only if FrmStatistic.InitForm returns True, and the form is
            ' disposed either way.
            If pForm.InitForm(pFeatureLayerCols, m_pMap) Then
                pForm.ShowDialog()
            End If
            pForm.Dispose()
            pForm = Nothing
        End If
        btnClearBuffer.Enabled = True
    End Sub

    ' 清除地图上的缓冲
    Private Sub btnClearBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearBuffer.Click
        ' Removes all graphics and the whole map selection, not only what this control added.
        Dim pAV As IActiveView
        Dim pGraphicContainer As IGraphicsContainer

        ' 刷新地图窗口
        pAV = CType(m_pMap, IActiveView)
        pGraphicContainer = pAV.GraphicsContainer
        pGraphicContainer.DeleteAllElements()
        pAV.PartialRefresh(esriViewDrawPhase.esriViewGraphics, Nothing, pAV.Extent)
        pAV.PartialRefresh(esriViewDrawPhase.esriViewGeoSelection, Nothing, pAV.Extent)

        ' 清除选择的要素
        m_pMap.ClearSelection()
    End Sub

    ' 取消
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes the hosting form with a Cancel result. The control must sit on a form, since
        ' ParentForm is used directly.
        Me.ParentForm.DialogResult = DialogResult.Cancel
        Me.ParentForm.Close()

    End Sub

    ' 设置缓冲方向
    Private Sub rdGrpBufferDirect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdGrpBufferDirect.SelectedIndexChanged
        ' The mode is chosen by matching the item's description text, so these strings must equal
        ' the captions used in SetBufferMode.
        Dim index As Integer
        index = Me.rdGrpBufferDirect.SelectedIndex
        If rdGrpBufferDirect.Properties.Items(index).Description = "向内缓冲" Then
            SetBufferModeCtrl("INSIDE")
        ElseIf rdGrpBufferDirect.Properties.Items(index).Description = "向外缓冲" Then
            SetBufferModeCtrl("OUTSIDE")
        ElseIf rdGrpBufferDirect.Properties.Items(index).Description = "双向缓冲" Then
            SetBufferModeCtrl("ALL")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Read by GetBufferPolygon to choose how polygons are buffered. It is 0 until
    ''' SetBufferModeCtrl first runs.
    ''' </summary>
    Private bufMode As BufferMode
    ''' <summary>
    ''' Sets bufMode and enables the distance boxes that mode needs; CheckBufferDistance validates
    ''' only enabled boxes. INSIDE enables only the inner box, OUTSIDE only the outer box, and ALL
    ''' both. Any other string leaves bufMode as it was, enables the outer box and disables the
    ''' inner one.
    ''' </summary>
    Private Sub SetBufferModeCtrl(ByVal bufferCtrl As String)
        Dim bIsInside As Boolean
        Select Case bufferCtrl
            Case "INSIDE"
                bIsInside = True
                bufMode = BufferMode.INSIDEMODE

            Case "OUTSIDE"
                bIsInside = False
                bufMode = BufferMode.OUTSIDEMODE

            ' ALL exits early so the shared toggles below, which would disable one of the boxes,
            ' are not applied.
            Case "ALL"
                Me.lblOuterDist.Enabled = True
                txtOuterDist.Enabled = True

                Me.lblInnerDist.Enabled = True
                txtInnerDist.Enabled = True
                bufMode = BufferMode.ALLSIDEMODE

                Exit Sub
        End Select

        ' 设置显示缓冲模式和清除参数
        Me.lblOuterDist.Enabled = Not bIsInside
        txtOuterDist.Enabled = Not bIsInside

        Me.lblInnerDist.Enabled = bIsInside
        txtInnerDist.Enabled = bIsInside
    End Sub

End Class
