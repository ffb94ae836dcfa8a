' The host's part, which ArcMap or a MapControl plays for the plug-in: it puts a map together from
' WKT files, creates a tool or the command, hands it the map with OnCreate and calls OnMouseDown or
' OnClick; or it calls the classes' COM registration methods as regasm does.
'   Example.exe TOOL DATA_DIR [X Y]...    TOOL: point, circle, polygon, rect, polyline or command
'   Example.exe register | unregister
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports BufferAnalyst
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports Microsoft.Win32
Imports NetTopologySuite.IO

Public Module Program

    Public ReadOnly Tools As New Dictionary(Of String, Type) From {
        {"point", GetType(BufferByPoint)}, {"circle", GetType(BufferByCircle)}, {"polygon", GetType(BufferByPolygon)},
        {"rect", GetType(BufferByRect)}, {"polyline", GetType(BufferByPolyline)}, {"command", GetType(BufferCommand)}}

    <STAThread()>
    Sub Main(ByVal args As String())
        If args(0) = "register" OrElse args(0) = "unregister" Then
            Register(args(0) = "register")
            Return
        End If
        Dim map As Map = LoadMap(args(1))
        Run(args(0), map, args.Skip(2).Select(Function(a) Double.Parse(a, CultureInfo.InvariantCulture)).ToArray())
        For Each element In map.Elements
            Dim shape = CType(element.Geometry, GeometryBase)
            Dim area As String = If(TypeOf shape Is IArea, " area " & CType(shape, IArea).Area.ToString("0.###", CultureInfo.InvariantCulture), "")
            Console.WriteLine("{0}: {1}{2}", element.GetType().Name, shape.ToNts().AsText(), area)
        Next
        PrintSelection(map)
    End Sub

    ''' <summary>A map in a projected coordinate system in meters.</summary>
    Public Function NewMap() As Map
        Return New Map With {.SpatialReference = New ProjectedCoordinateSystem(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WGS84_UTM(50, True)),
                             .MapUnits = esriUnits.esriMeters}
    End Function

    ''' <summary>Adds a visible, selectable feature layer with a feature for each WKT line.</summary>
    Public Function AddLayer(ByVal map As Map, ByVal name As String, ByVal wktLines As IEnumerable(Of String)) As FeatureLayer
        Dim reader As New WKTReader()
        Dim shapes = wktLines.Where(Function(l) l.Trim() <> "").Select(Function(l) GeometryBase.FromNts(reader.Read(l), map.SpatialReference)).ToList()
        Dim features As New FeatureClass(shapes(0).GeometryType)
        features.Features.AddRange(shapes.Select(Function(s) New Feature(s)))
        Dim layer As New FeatureLayer With {.Name = name, .FeatureClass = features}
        map.AddLayer(layer)
        Return layer
    End Function

    ''' <summary>A layer for each DATA_DIR/*.wkt file, named after the file.</summary>
    Public Function LoadMap(ByVal dataDir As String) As Map
        Dim map As Map = NewMap()
        For Each file In Directory.GetFiles(dataDir, "*.wkt").OrderBy(Function(f) f)
            AddLayer(map, Path.GetFileNameWithoutExtension(file), IO.File.ReadAllLines(file))
        Next
        Return map
    End Function

    ''' <summary>Does the host's part for a tool or the command, with the X Y pairs as the points
    ''' that the mouse tracks or, for the command, as the box of the host's select tool.</summary>
    Public Function Run(ByVal toolName As String, ByVal map As Map, ByVal coords As Double()) As BaseCommand
        Dim points = Enumerable.Range(0, coords.Length \ 2).Select(Function(i) MakePoint(coords(2 * i), coords(2 * i + 1))).ToList()
        Dim tool As BaseCommand = CType(Activator.CreateInstance(Tools(toolName), New SimpleFillSymbol()), BaseCommand)
        If toolName = "command" Then
            If points.Count > 0 Then SelectInBox(map, points)
        Else
            CObj(tool).m_OnSelFeatureColChange = New OnSelChangedEventHandler(Sub(sender, e) PrintSelection(map))
        End If
        tool.OnCreate(map)
        Console.WriteLine("{0} enabled: {1}", toolName, tool.Enabled)
        If toolName = "command" Then
            tool.OnClick()
        Else
            CType(map.ScreenDisplay, ScreenDisplay).TrackPoints.AddRange(points)
            CType(tool, BaseTool).OnMouseDown(1, 0, 0, 0)
        End If
        Return tool
    End Function

    Private Function MakePoint(ByVal x As Double, ByVal y As Double) As IPoint
        Dim p As New ESRI.ArcGIS.Geometry.Point()
        p.PutCoords(x, y)
        Return p
    End Function

    ''' <summary>Selects in every layer the features that meet the box of the points.</summary>
    Private Sub SelectInBox(ByVal map As Map, ByVal points As List(Of IPoint))
        Dim box As New NetTopologySuite.Geometries.Envelope(points.Min(Function(p) p.X), points.Max(Function(p) p.X), points.Min(Function(p) p.Y), points.Max(Function(p) p.Y))
        Dim filter As New SpatialFilter With {.Geometry = GeometryBase.FromNts(New NetTopologySuite.Geometries.GeometryFactory().ToGeometry(box))}
        For i As Integer = 0 To map.LayerCount - 1
            CType(map.Layer(i), IFeatureSelection).SelectFeatures(filter, esriSelectionResultEnum.esriSelectionResultNew, False)
        Next
    End Sub

    Public Sub PrintSelection(ByVal map As Map)
        For i As Integer = 0 To map.LayerCount - 1
            Console.WriteLine("{0}: {1} selected", map.Layer(i).Name, CType(map.Layer(i), IFeatureSelection).SelectionSet.Count)
        Next
    End Sub

    ''' <summary>Calls each class's COM registration or unregistration method, as regasm does.</summary>
    Public Sub Register(ByVal register As Boolean)
        Dim marker As Type = If(register, GetType(ComRegisterFunctionAttribute), GetType(ComUnregisterFunctionAttribute))
        For Each type In Tools.Values
            type.GetMethods(BindingFlags.Public Or BindingFlags.Static).First(Function(m) m.IsDefined(marker, False)).Invoke(Nothing, {type})
            Console.WriteLine("{0}: {1}", type.Name, String.Join(" ", CategoryKeys(type)))
        Next
    End Sub

    Public Function CategoryKeys(ByVal type As Type) As String()
        Using key = Registry.ClassesRoot.OpenSubKey("CLSID\{" & type.GUID.ToString() & "}\Implemented Categories")
            Return If(key Is Nothing, New String() {}, key.GetSubKeyNames())
        End Using
    End Function

End Module
