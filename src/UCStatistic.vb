' Summarizes the selected features of a list of feature layers in a grid, one row per layer whose
' selection is not empty, and lets the user export the grid or close the hosting dialog. InitForm
' must run first. It stores the map, builds a six-column table and walks each layer's selection
' through a cursor. GetStat counts and measures the features in the map's spatial reference, and
' GetGeometryType labels the layer. The finished table is bound to GridControl1 through a
' DataView, and the export handler writes whatever that grid holds.
Imports System.Windows.Forms
Imports DevExpress
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase

Public Class UCStatistic
    Inherits DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' Set by InitForm; GetStat projects every shape into this map's spatial reference, so it must
    ''' be assigned before any statistics run.
    ''' </summary>
    Private mpMap As IMap
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult before closing lets whoever called ShowDialog on the hosting form
        ' see OK; the control expects a parent form.
        Me.ParentForm.DialogResult = DialogResult.OK
        Me.ParentForm.Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim pSaveFileDlg As SaveFileDialog
        pSaveFileDlg = New SaveFileDialog
        Try
            ' FilterIndex is 1-based and follows this filter order, so 1 is xls, 2 text and 3 htm;
            ' reordering the filter means reordering the cases below.
            pSaveFileDlg.Filter = "Excel文件(*.xls)|*.xls|文本文件(*.txt)|*.txt|网页文件(*.htm)|*.htm"
            If pSaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Select Case pSaveFileDlg.FilterIndex
                    Case 1
                        Me.GridControl1.ExportToXls(pSaveFileDlg.FileName)
                    Case 2
                        Me.GridControl1.ExportToText(pSaveFileDlg.FileName)
                    Case 3
                        Me.GridControl1.ExportToHtml(pSaveFileDlg.FileName)
                End Select

            End If
        Catch ex As Exception
            ' Export failures such as an unwritable path are shown to the user instead of
            ' propagating.
            MsgBox("在保存文件时出现错误。错误原因：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    ''' <summary>
    ''' Gives the label for the layer-type column; envelopes share the polygon label, and every
    ''' other type yields an empty string.
    ''' </summary>
    Private Function GetGeometryType(ByVal stype As ESRI.ArcGIS.Geometry.esriGeometryType) As String
        Select Case stype
            Case esriGeometryType.esriGeometryPoint
                GetGeometryType = "点"
            Case esriGeometryType.esriGeometryPolyline
                GetGeometryType = "线"
            Case esriGeometryType.esriGeometryPolygon, esriGeometryType.esriGeometryEnvelope
                GetGeometryType = "面"
            Case Else
                GetGeometryType = ""
        End Select
    End Function

    Private Sub GetStat(ByRef pFCursor As IFeatureCursor, ByRef I As Long, ByRef L As Double, _
                        ByRef A As Double, ByVal stype As esriGeometryType)
        Dim pFeature As IFeature
        Dim pPolyline As IPolyline
        Dim pPolygon As IPolygon
        Dim pArea As IArea

        I = 0
        L = 0
        A = 0
        pFeature = pFCursor.NextFeature
        Do While Not pFeature Is Nothing
            I = I + 1
            Select Case stype
                Case esriGeometryType.esriGeometryPoint
                Case esriGeometryType.esriGeometryPolyline
                    pPolyline = pFeature.Shape
                    ' Projecting first keeps totals from layers in different coordinate systems in
                    ' the map's units.
                    pPolyline.Project(mpMap.SpatialReference)
                    L = L + pPolyline.Length
                Case esriGeometryType.esriGeometryPolygon
                    pPolygon = pFeature.Shape
                    pPolygon.Project(mpMap.SpatialReference)
                    pArea = pPolygon
                    A = A + pArea.Area

            End Select
            pFeature = pFCursor.NextFeature
        Loop
    End Sub

    ''' <summary>
    ''' Returns True when the grid was filled and False after reporting an error. The list is a
    ''' 1-based VB Collection whose items are used as feature layers.
    ''' </summary>
    Public Function InitForm(ByVal pFeatureLayerList As Microsoft.VisualBasic.Collection, _
                             ByVal pMap As IMap) As Boolean
        Dim pFlayer As IFeatureLayer
        Dim pDataTable As DataTable
        Dim pDataRow As DataRow
        Dim pDataCol As DataColumn
        Dim pFSelection As IFeatureSelection
        Dim pSSelection As ISelectionSet
        Dim pFCursor As IFeatureCursor
        Dim J As Long
        Dim I As Long
        Dim A As Double
        Dim L As Double
        Dim C As Long           '计数
        Dim pDataView As DataView
        Dim gType As String
        Try
            InitForm = True
            mpMap = pMap
            'a.统计表格
            pDataTable = New DataTable()
            ' Column order stays as built here, matching the export layout.
            Me.GridView1.OptionsCustomization.AllowColumnMoving = False
            'b.建立列
            'b.1 序号列
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.Int32")
            pDataCol.ColumnName = "序号"
            pDataCol.Caption = "序号"
            pDataTable.Columns.Add(pDataCol)
            'b.2 图层名列
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.String")
            pDataCol.ColumnName = "图层名"
            pDataCol.Caption = "图层名"
            pDataCol.ReadOnly = True
            pDataTable.Columns.Add(pDataCol)
            'b.3 内容列
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.String")
            pDataCol.ColumnName = "图层类型"
            pDataCol.Caption = "图层类型"
            pDataCol.ReadOnly = True
            pDataTable.Columns.Add(pDataCol)
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.Int32")
            pDataCol.ColumnName = "相交个数"
            pDataCol.Caption = "相交个数"
            pDataCol.ReadOnly = True
            pDataTable.Columns.Add(pDataCol)
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.Double")
            pDataCol.ColumnName = "相交长度"
            pDataCol.Caption = "相交长度"
            pDataCol.ReadOnly = True
            pDataTable.Columns.Add(pDataCol)
            pDataCol = New DataColumn
            pDataCol.DataType = System.Type.GetType("System.Double")
            pDataCol.ColumnName = "相交面积"
            pDataCol.Caption = "相交面积"
            pDataCol.ReadOnly = True
            pDataTable.Columns.Add(pDataCol)
            ' C numbers only the rows actually added, so skipped layers leave no gaps: if only
            ' layers 1 and 3 have selections, they get 1 and 2.
            C = 1
            pFCursor = Nothing


            For J = 1 To pFeatureLayerList.Count
                pFlayer = pFeatureLayerList.Item(J)
                pFSelection = pFlayer
                If Not pFSelection Is Nothing Then
                    pSSelection = pFSelection.SelectionSet
                    If pSSelection.Count > 0 Then
                        ' A Nothing filter returns all selected features; non-recycling gives each
                        ' feature its own object while GetStat projects shapes.
                        pSSelection.Search(Nothing, False, pFCursor)
                        GetStat(pFCursor, I, L, A, pFlayer.FeatureClass.ShapeType)
                        gType = GetGeometryType(pFlayer.FeatureClass.ShapeType)
                        pDataRow = pDataTable.NewRow
                        pDataRow.Item("序号") = C
                        pDataRow.Item("图层名") = pFlayer.Name
                        pDataRow.Item("图层类型") = gType
                        pDataRow.Item("相交个数") = I
                        ' Non-positive totals are written as 0, positive ones rounded to 10
                        ' decimals, e.g. 12.34567890123 becomes 12.3456789012.
                        pDataRow.Item("相交长度") = IIf(L > 0, Math.Round(L, 10), 0)
                        pDataRow.Item("相交面积") = IIf(A > 0, Math.Round(A, 10), 0)
                        pDataTable.Rows.Add(pDataRow)
                        C = C + 1
                        ' Cleared before the next layer so each search starts with a fresh cursor.
                        pFCursor = Nothing
                    End If
                End If
            Next J
            GC.Collect()
            'c.显示数据表格
            pDataView = New DataView(pDataTable)
            ' Binding happens only after the loop, so an exception in any layer leaves the grid
            ' unbound.
            Me.GridControl1.DataSource = pDataView
            Me.GridControl1.RefreshDataSource()
            Me.GridControl1.Refresh()

        Catch ex As Exception
            ' The error stops the remaining layers and no partial table is shown.
            InitForm = False
            MsgBox("在设置图层是否参与缓冲查询/统计过程中出现错误。错误原因：" + ex.Message, MsgBoxStyle.Critical, "错误")
        End Try
    End Function
End Class
