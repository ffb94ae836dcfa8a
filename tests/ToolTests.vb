Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports Example
Imports Xunit

''' <summary>
''' Runs each tool or command through Program.Run on a fresh map with a parcels layer, while
''' Ui.Drive answers each dialog that opens. Tests check the element drawn while tracking, the count
''' of radio buttons, and the area of the single buffer polygon left on the map after the second
''' dialog is cancelled. Other tests cover a track that opens no dialog, the empty-selection
''' message, enabling from the hook, and the registry category keys.
''' </summary>
Public Class ToolTests

    <Theory>
    <InlineData("rect", New Double() {0, 0, 40, 20}, "RectangleElement", 3, 1514.16)>
    <InlineData("point", New Double() {50, 50}, "", 1, 314.16)>
    <InlineData("circle", New Double() {50, 50, 70, 50}, "PolygonElement", 3, 1570.8)>
    <InlineData("polygon", New Double() {0, 0, 40, 0, 40, 20, 0, 20}, "PolygonElement", 3, 1514.16)>
    <InlineData("polyline", New Double() {0, 0, 40, 0}, "LineElement", 1, 1114.16)>
    Public Sub ToolTracksItsShapeAndBuffersIt(ByVal tool As String, ByVal coords As Double(), ByVal drawn As String, ByVal directions As Integer, ByVal area As Double)
        Dim map As Map = Program.NewMap()
        Program.AddLayer(map, "parcels", {"POLYGON ((100 100, 120 100, 120 120, 100 100))"})
        Dim created As BaseTool = Nothing
        ' The first dialog is checked and told to buffer, and the second is cancelled; Drive fails
        ' if either is not reached.
        Drive(Sub() created = CType(Program.Run(tool, map, coords), BaseTool),
              Sub(dialog)
                  Assert.Equal(drawn, If(map.Elements.SingleOrDefault()?.GetType().Name, ""))
                  Assert.Equal(directions, FindAll(Of RadioButton)(dialog).Count)
                  Click(dialog, "生成缓冲")
              End Sub,
              Sub(dialog) Click(dialog, "取消"))
        Dim buffer As IElement = map.Elements.Single()
        Assert.IsType(Of PolygonElementClass)(buffer)
        ' The tolerance is 1% of the expected area.
        Assert.Equal(area, Ui.Area(buffer.Geometry), area * 0.01)
        Assert.NotNull(created.Bitmap)
        Assert.NotNull(created.Cursor)
    End Sub

    Private Shared Function ParcelMap() As Map
        Dim map As Map = Program.NewMap()
        ' The second parcel lies far from the origin, so a selection around the first leaves it
        ' out.
        Program.AddLayer(map, "parcels", {"POLYGON ((0 0, 40 0, 40 20, 0 20, 0 0))", "POLYGON ((200 200, 240 200, 240 220, 200 220, 200 200))"})
        Return map
    End Function

    <Fact>
    Public Sub CancelledTrackOpensNoDialog()
        Dim map As Map = ParcelMap()
        ' With no steps given, Drive fails if any dialog opens and stays open.
        Drive(Sub() Program.Run("rect", map, {5, 5}))
        Assert.Empty(map.Elements)
    End Sub

    <Fact>
    Public Sub CommandBuffersTheSelectedShapes()
        Dim map As Map = ParcelMap()
        ' The box from -5,-5 to 45,25 holds only the first parcel, so one buffer of its 40x20
        ' rectangle is expected.
        Drive(Sub() Program.Run("command", map, {-5, -5, 45, 25}),
              Sub(dialog)
                  Assert.Equal(3, FindAll(Of RadioButton)(dialog).Count)
                  Click(dialog, "生成缓冲")
              End Sub,
              Sub(dialog) Click(dialog, "取消"))
        Assert.Equal(1514.16, Ui.Area(map.Elements.Single().Geometry), 15.0)
    End Sub

    <Fact>
    Public Sub CommandWithNothingSelectedShowsItsMessage()
        Dim message As String = Nothing
        ' Empty coordinates leave nothing selected.
        Drive(Sub() Program.Run("command", ParcelMap(), {}), Sub(box) message = CloseMessage(box))
        Assert.Equal("没有被选中的要素，请首先选择要素后再运行本功能。", message)
    End Sub

    <Fact>
    Public Sub HookWithoutActiveViewLeavesToolDisabled()
        Dim tool As New BufferByRect()
        tool.OnCreate(New Object())
        Assert.False(tool.Enabled)
        tool.OnCreate(Program.NewMap())
        Assert.True(tool.Enabled)
    End Sub

    <Fact>
    Public Sub RegisterWritesAndUnregisterRemovesBothCategoryKeys()
        Program.Register(True)
        For Each type In Program.Tools.Values
            ' Sorting by k <> ControlsCommands.Id puts that key first, because False sorts before
            ' True, so the check needs exactly these two keys in any order.
            Assert.Equal({ControlsCommands.Id, MxCommands.Id}, Program.CategoryKeys(type).OrderBy(Function(k) k <> ControlsCommands.Id))
        Next
        Program.Register(False)
        Assert.All(Program.Tools.Values, Sub(type) Assert.Empty(Program.CategoryKeys(type)))
    End Sub

End Class
