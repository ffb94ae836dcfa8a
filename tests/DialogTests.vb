Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports Example
Imports NetTopologySuite.IO
Imports NPOI.HSSF.UserModel
Imports Xunit

''' <summary>The buffer and statistics dialogs, opened through FrmBuffer.InitForm as the tools
''' call it, with their buttons clicked.</summary>
Public Class DialogTests

    Private Const Square As String = "POLYGON ((0 0, 10 0, 10 10, 0 10, 0 0))"
    ''' <summary>
    ''' xUnit runs each test on a new instance, so this list starts empty in every test. It gathers,
    ''' in order, the text that CloseMessage gives for each message box a step closes, and the tests
    ''' compare it whole.
    ''' </summary>
    Private ReadOnly m_messages As New List(Of String)

    Private Sub CloseMessageBox(ByVal box As Form)
        m_messages.Add(CloseMessage(box))
    End Sub

    Private Shared Function Shape(ByVal map As Map, ByVal wkt As String) As IGeometry
        ' The shape carries the map's spatial reference. WKT of any dimension works: a point, line
        ' or polygon string gives the matching stub shape.
        Return GeometryBase.FromNts(New WKTReader().Read(wkt), map.SpatialReference)
    End Function

    ''' <summary>Opens the buffer dialog on a drawn shape, as the tools do.</summary>
    Private Sub ShowDialog(ByVal map As Map, ByVal wkt As String, ByVal handler As OnSelChangedEventHandler, ByVal ParamArray steps() As Action(Of Form))
        Dim dialog As New FrmBuffer()
        ' The dialog is shown only when InitForm accepts the shape. The steps are given in the
        ' order the forms come up: the dialog, then any message box or second form it opens, then
        ' the dialog again once that closes. That is why the tests alternate dialog steps with
        ' CloseMessageBox.
        Drive(Sub() If dialog.InitForm(map, Shape(map, wkt), New SimpleFillSymbol(), handler) Then dialog.ShowDialog(), steps)
    End Sub

    Private Shared Sub SetText(ByVal form As Form, ByVal box As String, ByVal text As String)
        Find(form, box).Text = text
    End Sub

    Private Shared Sub ToggleAll(ByVal form As Form)
        ' This flips the box rather than setting it, so a second call undoes the first, as the
        ' statistics test relies on.
        Dim box = CType(Find(form, "全选"), CheckBox)
        box.Checked = Not box.Checked
    End Sub

    Private Shared Function Ticks(ByVal form As Form) As Boolean()
        ' One Boolean per layer row, read from the tick column of the table behind the dialog's
        ' single grid.
        Return CType(FindAll(Of DataGridView)(form).Single().DataSource, DataView).Table.Rows.Cast(Of DataRow)().Select(Function(r) CBool(r("选择"))).ToArray()
    End Function

    <Fact>
    Public Sub DirectionsGiveOutwardInwardAndTwoSidedBands()
        Dim map As Map = Program.NewMap()
        Dim areas As New List(Of Double)
        ShowDialog(map, Square, Nothing,
            Sub(dialog)
                Dim outer As Control = Find(dialog, "txtOuterDist"), inner As Control = Find(dialog, "txtInnerDist")
                ' Outward is the starting direction, so only the outer distance can be edited.
                Assert.Equal({True, False}, {outer.Enabled, inner.Enabled})
                Click(dialog, "向内缓冲")
                Assert.Equal({False, True}, {outer.Enabled, inner.Enabled})
                Click(dialog, "生成缓冲")
                areas.Add(Area(map.Elements.Single().Geometry))
                Click(dialog, "双向缓冲")
                Assert.Equal({True, True}, {outer.Enabled, inner.Enabled})
                Click(dialog, "生成缓冲")
                ' Single() holding after every generate shows that each new band replaces the
                ' drawn one rather than adding a second element.
                areas.Add(Area(map.Elements.Single().Geometry))
                Click(dialog, "向外缓冲")
                Click(dialog, "生成缓冲")
                areas.Add(Area(map.Elements.Single().Geometry))
                Click(dialog, "取消")
            End Sub)
        ' Inward by the default 1 leaves the 10 × 10 square minus its 8 × 8 core: 100 − 64 = 36.
        ' The edges are straight, so the result is exact.
        Assert.Equal(36.0, areas(0), 0.000001)
        ' Two-sided runs from the 8 × 8 core out to the 10-unit outer buffer: 100 + 4·10·10 +
        ' π·10² ≈ 814.16, less 64, gives 36 + 400 + 314.16. The tolerance of 3 covers the rounded
        ' corners being drawn as straight segments.
        Assert.Equal(36 + 400 + 314.16, areas(1), 3.0)
        ' Outward alone leaves out the square itself: 814.16 − 100.
        Assert.Equal(400 + 314.16, areas(2), 3.0)
    End Sub

    <Fact>
    Public Sub DistanceChecksShowTheirMessageAndDrawNothing()
        Dim map As Map = Program.NewMap()
        ShowDialog(map, Square, Nothing,
            Sub(dialog)
                ' These are the starting values for the projected test map: outer 10, inner 1, and
                ' the metre label.
                Assert.Equal({"10", "1", "米"}, {Find(dialog, "txtOuterDist").Text, Find(dialog, "txtInnerDist").Text, Find(dialog, "Label5").Text})
                SetText(dialog, "txtOuterDist", "abc")
                Click(dialog, "生成缓冲")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog)
                SetText(dialog, "txtOuterDist", "100001")
                Click(dialog, "生成缓冲")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog)
                Click(dialog, "向内缓冲")
                ' The outer box still holds "abc" from the first step. With inward chosen it is
                ' not checked, and the 0 in the inner box is refused instead.
                SetText(dialog, "txtOuterDist", "abc")
                SetText(dialog, "txtInnerDist", "0")
                Click(dialog, "生成缓冲")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog)
                SetText(dialog, "txtInnerDist", "100001")
                Click(dialog, "生成缓冲")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog) Click(dialog, "取消"))
        Assert.Equal({"请输入合适的向外缓冲大小。", "输入的向外缓冲范围过大,请重新输入。", "请输入合适的向内缓冲大小。", "输入的向内缓冲范围过大,请重新输入。"}, m_messages)
        ' Each refused distance leaves nothing drawn.
        Assert.Empty(map.Elements)
    End Sub

    <Fact>
    Public Sub GeographicMapStartsInDegreesAndAllowsTenAtMost()
        Dim map As New Map With {.SpatialReference = New GeographicCoordinateSystem(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84),
                                 .MapUnits = esriUnits.esriDecimalDegrees}
        ShowDialog(map, "POINT (116.3 39.9)", Nothing,
            Sub(dialog)
                ' A map in decimal degrees starts with far smaller distances and the degree label.
                Assert.Equal({"0.0001", "0.00001", "度"}, {Find(dialog, "txtOuterDist").Text, Find(dialog, "txtInnerDist").Text, Find(dialog, "Label5").Text})
                SetText(dialog, "txtOuterDist", "11")
                ' 11 degrees is past the limit, so it gets the too-large message rather than being
                ' drawn.
                Click(dialog, "生成缓冲")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog) Click(dialog, "取消"))
        Assert.Equal({"输入的向外缓冲范围过大,请重新输入。"}, m_messages)
        Assert.Empty(map.Elements)
    End Sub

    <Fact>
    Public Sub QuerySelectsOnlyInTheTickedLayerAndClearBufferClearsIt()
        Dim map As Map = Program.NewMap()
        ' Only the first road crosses the square; the second lies far off.
        Dim roads As FeatureLayer = Program.AddLayer(map, "roads", {"LINESTRING (-5 5, 50 5)", "LINESTRING (100 100, 200 100)"})
        ' The well at (15, 5) lies outside the square but inside the 10-unit outward band. Wells
        ' is never ticked, so it must stay unselected.
        Dim wells As FeatureLayer = Program.AddLayer(map, "wells", {"POINT (15 5)", "POINT (300 300)"})
        ' The far well is selected beforehand, so a wells count of 0 later shows that a query
        ' clears the selection in layers that are not ticked.
        wells.SelectFeatures(New SpatialFilter With {.Geometry = Shape(map, "POINT (300 300)")}, esriSelectionResultEnum.esriSelectionResultNew, False)
        Dim raised As Integer = 0
        ShowDialog(map, Square, Sub(sender, e) raised += 1,
            Sub(dialog) Click(dialog, "查  询"),
            AddressOf CloseMessageBox,
            Sub(dialog)
                TickLayer(dialog, "roads")
                Click(dialog, "查  询")
                ' The query selects one road and clears the earlier well. The handler is raised
                ' once, only for the query that ran, since the refused first click raises nothing.
                ' The buffer is drawn as one element.
                Assert.Equal({1, 0, 1, 1}, {roads.SelectionSet.Count, wells.SelectionSet.Count, raised, map.Elements.Count})
                Click(dialog, "清除缓冲")
                ' Clearing the buffer empties the selection across the whole map as well as the
                ' drawn element.
                Assert.Equal({0, 0}, {map.SelectionCount, map.Elements.Count})
                Click(dialog, "取消")
            End Sub)
        Assert.Equal({"至少要选中一个图层进行查询！"}, m_messages)
    End Sub

    ''' <summary>Wells has nothing in the buffer; a parcel far off was selected before.</summary>
    Private Shared Function StatisticsMap() As Map
        Dim map As Map = Program.NewMap()
        Program.AddLayer(map, "wells", {"POINT (300 300)"})
        ' Both roads cross the square: the first is 55 long and the second 60.
        Program.AddLayer(map, "roads", {"LINESTRING (-5 5, 50 5)", "LINESTRING (15 -20, 15 40)"})
        ' The first parcel, 18 × 18 = 324, touches only the 10-unit outward band and not the
        ' square itself. The second is the one selected beforehand.
        Dim parcels As FeatureLayer = Program.AddLayer(map, "parcels", {"POLYGON ((12 12, 30 12, 30 30, 12 30, 12 12))", "POLYGON ((100 100, 110 100, 110 110, 100 110, 100 100))"})
        parcels.SelectFeatures(New SpatialFilter With {.Geometry = Shape(map, "POINT (105 105)")}, esriSelectionResultEnum.esriSelectionResultNew, False)
        Return map
    End Function

    Private Shared Function ShownRows(ByVal form As Form) As String()
        ' Each row becomes its cell values joined by spaces, formatted with the invariant culture
        ' so the numbers compare as text on any locale.
        Return FindAll(Of DataGridView)(form).Single().Rows.Cast(Of DataGridViewRow)().Select(
            Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value, CultureInfo.InvariantCulture)))).ToArray()
    End Function

    <Fact>
    Public Sub StatisticsListEachTickedLayerThatHasASelection()
        Dim rows As String() = Nothing
        ShowDialog(StatisticsMap(), Square, Nothing,
            Sub(dialog)
                ToggleAll(dialog)
                Assert.Equal({True, True, True}, Ticks(dialog))
                Click(dialog, "统计分析")
            End Sub,
            Sub(statistics)
                rows = ShownRows(statistics)
                Click(statistics, "确定")
            End Sub,
            Sub(dialog)
                ToggleAll(dialog)
                Assert.Equal({False, False, False}, Ticks(dialog))
                Click(dialog, "统计分析")
            End Sub,
            AddressOf CloseMessageBox,
            Sub(dialog) Click(dialog, "取消"))
        ' Wells is ticked but gets no row, since nothing of it is in the band. The numbers are for
        ' whole features: 115 = 55 + 60 for both full roads, not just the parts inside the band,
        ' and 324 for the whole parcel. The parcel count of 1 shows the far-off parcel selected
        ' earlier is not counted.
        Assert.Equal({"1 roads 线 2 115 0", "2 parcels 面 1 0 324"}, rows)
        Assert.Equal({"至少要选中一个图层进行统计分析！"}, m_messages)
    End Sub

    Private Shared Sub SaveAs(ByVal saveDialog As Form, ByVal path As String, ByVal type As String)
        Dim boxes = FindAll(Of ComboBox)(saveDialog)
        ' The file-type box is the one listing the wanted type. The file-name box is the only
        ' editable (DropDown) one.
        Dim types As ComboBox = boxes.Single(Function(b) b.Items.Cast(Of Object)().Any(Function(i) i.ToString() = type))
        types.SelectedIndex = types.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToList().IndexOf(type)
        boxes.Single(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        Click(saveDialog, "Save")
    End Sub

    <Fact>
    Public Sub ExportWritesTheRowsAsXlsTextAndHtml()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Dim xls As String = Path.Combine(folder, "stat.xls"), txt As String = Path.Combine(folder, "stat.txt"), htm As String = Path.Combine(folder, "stat.htm")
        ' Each export takes two steps: one clicks the output button on the statistics form, the
        ' other fills in the save dialog it opens. Control then returns to the statistics form for
        ' the next export.
        Dim exportAs = Function(file As String, type As String) New Action(Of Form)() {
            Sub(statistics) Click(statistics, "输出"),
            Sub(saveDialog) SaveAs(saveDialog, file, type)}
        ShowDialog(StatisticsMap(), Square, Nothing,
            New Action(Of Form)() {
                Sub(dialog)
                    TickLayer(dialog, "roads")
                    Click(dialog, "统计分析")
                End Sub}.Concat(exportAs(xls, "Excel文件(*.xls)")).Concat(exportAs(txt, "文本文件(*.txt)")).Concat(exportAs(htm, "网页文件(*.htm)")).Concat({
                Sub(statistics) Click(statistics, "确定"),
                Sub(dialog) Click(dialog, "取消")}).ToArray())
        Using stream As FileStream = File.OpenRead(xls)
            Dim sheet = New HSSFWorkbook(stream).GetSheetAt(0)
            ' Row 0 holds the headers, and column 1 holds the layer name, column 0 being the
            ' index.
            Assert.Equal({"图层名", "roads"}, {sheet.GetRow(0).GetCell(1).StringCellValue, sheet.GetRow(1).GetCell(1).StringCellValue})
            ' The length is written as a numeric cell, not as text.
            Assert.Equal(115, sheet.GetRow(1).GetCell(4).NumericCellValue)
        End Using
        ' The text export has the same six columns as the grid, separated by tabs, with a header
        ' line and one line per listed layer.
        Assert.Equal({"序号" & vbTab & "图层名" & vbTab & "图层类型" & vbTab & "相交个数" & vbTab & "相交长度" & vbTab & "相交面积", "1" & vbTab & "roads" & vbTab & "线" & vbTab & "2" & vbTab & "115" & vbTab & "0"}, File.ReadAllLines(txt))
        ' Decoding first lets the checks pass whether or not the Chinese text is written as HTML
        ' entities.
        Dim html As String = WebUtility.HtmlDecode(File.ReadAllText(htm))
        Assert.Contains("<th>图层名</th>", html)
        Assert.Contains("<td>roads</td><td>线</td><td>2</td><td>115</td>", html)
        Directory.Delete(folder, True)
    End Sub

End Class
