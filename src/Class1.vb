' Defines three ArcGIS map tools that let the user pick a point, drag a circle or sketch a polygon
' on the active view, then open a FrmBuffer dialog seeded with that shape, the focus map, a fill
' symbol and a selection-change handler. Each class registers itself for COM and into the ArcGIS
' control and ArcMap command categories, so hosts can find it by ProgId. The host calls OnCreate
' first with its hook, which wires an IHookHelper and enables the tool only when an active view is
' available. OnMouseDown reads the active view and focus map through that helper, so it depends on
' OnCreate having succeeded. The circle and polygon tools also hand their shape to
' mdlComm.AddCreateElement before the dialog opens; the point tool does not.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto

''' <summary>
''' Point variant: the tracked geometry is a single IPoint that goes to the form as is, with no
''' element added to the view.
''' </summary>
<ComClass(BufferByPoint.ClassId, BufferByPoint.InterfaceId, BufferByPoint.EventsId), _
 ProgId("BufferAnalyst.BufferByPoint")> _
Public NotInheritable Class BufferByPoint
    Inherits BaseTool

#Region "COM GUIDs"
    ''' <summary>
    ''' The ComClass attribute uses these as the class, interface and event interface identities, so
    ''' changing one breaks hosts that registered the old value.
    ''' </summary>
    Public Const ClassId As String = "4673bab4-43ef-4bd9-83c3-60927e740a04"
    Public Const InterfaceId As String = "f4f52649-9817-401f-9d86-87002ae2ee01"
    Public Const EventsId As String = "d3bdfb71-13d9-400e-8f1a-0ccb9ee694c6"
#End Region

    ''' <summary>
    ''' Required method for ArcGIS Component Category registration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(registerType As Type)
        ' The doubled braces are escapes in String.Format, so a GUID g becomes
        ' HKEY_CLASSES_ROOT\CLSID\{g}, the key both category registrars work on.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Registering under both ControlsCommands and MxCommands lets control-based hosts and
        ' ArcMap both list the tool; unregistration below removes the same two entries.
        ControlsCommands.Register(regKey)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Required method for ArcGIS Component Category unregistration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ControlsCommands.Unregister(regKey)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Private Data Members"
    ''' <summary>
    ''' Set in OnCreate and reset to Nothing when the hook yields no active view; the mouse handler
    ''' reads the view and focus map through it.
    ''' </summary>
    Private m_hookHelper As ESRI.ArcGIS.Controls.IHookHelper = Nothing
    ''' <summary>
    ''' Stays Nothing unless the overload taking a symbol is used; it is passed on unchanged to the
    ''' form.
    ''' </summary>
    Private m_pFillSymbol As ESRI.ArcGIS.Display.ISimpleFillSymbol = Nothing
    ''' <summary>
    ''' Public so the creator can attach a handler after construction; whatever it holds at
    ''' mouse-down time is what the form receives.
    ''' </summary>
    Public m_OnSelFeatureColChange As OnSelChangedEventHandler = Nothing

#End Region

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Run by .NET COM registration of the assembly; ComVisible(False) keeps the helper off the COM
    ''' interface.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub
#End Region
    ''' <summary>
    ''' Parameterless constructor for COM activation; it leaves m_pFillSymbol as Nothing.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "点缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            ' Resources are looked up by the runtime type name, for example BufferByPoint.bmp and
            ' BufferByPoint.cur, and must be embedded under this type's namespace.
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub
    ''' <summary>
    ''' Same setup as the parameterless constructor, plus the fill symbol the tool later hands to
    ''' the form.
    ''' </summary>
    Public Sub New(ByVal pFillSymbol As ISimpleFillSymbol)

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "点缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

        m_pFillSymbol = pFillSymbol


    End Sub
    ''' <summary>
    ''' The helper is created only once and reused if OnCreate runs again.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If m_hookHelper Is Nothing Then
            m_hookHelper = New HookHelperClass()
        End If

        ' A Nothing hook leaves m_enabled as the base class set it and the helper unhooked.
        If Not hook Is Nothing Then
            Try
                m_hookHelper.Hook = hook

                ' A hook with no active view, or one the helper rejects by throwing, drops the
                ' helper, so the tool is disabled and cannot be clicked into OnMouseDown.
                If m_hookHelper.ActiveView Is Nothing Then
                    m_hookHelper = Nothing
                End If
            Catch
                m_hookHelper = Nothing
            End Try

            If m_hookHelper Is Nothing Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting the tool needs no work; everything happens on mouse-down.
    ''' </summary>
    Public Overrides Sub OnClick()

    End Sub

    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)



        ' Relies on OnCreate having set m_hookHelper; the view supplies the screen display the
        ' rubber band tracks on.
        Dim pActiveView As IActiveView = m_hookHelper.ActiveView
        Dim pRubberBand As ESRI.ArcGIS.Display.IRubberBand = New RubberPointClass

        ' A point rubber band's TrackNew returns the clicked location as a geometry, which is why
        ' the cast to IPoint holds.
        Dim pPoint As ESRI.ArcGIS.Geometry.IPoint = CType(pRubberBand.TrackNew(pActiveView.ScreenDisplay, Nothing), ESRI.ArcGIS.Geometry.IPoint)
        ' Gives the point the same spatial reference as the focus map it is passed along with.
        pPoint.SpatialReference = m_hookHelper.FocusMap.SpatialReference

        'Form
        Dim FrmBuffer As FrmBuffer = New FrmBuffer
        ' The dialog shows only when InitForm returns True; either way the form is disposed right
        ' after, since a form shown with ShowDialog is not disposed on close.
        If FrmBuffer.InitForm(m_hookHelper.FocusMap, pPoint, m_pFillSymbol, m_OnSelFeatureColChange) = True Then
            FrmBuffer.ShowDialog()
        End If
        FrmBuffer.Dispose()

    End Sub

    ''' <summary>
    ''' Empty; TrackNew inside OnMouseDown runs the whole interaction, so the tool keeps no move or
    ''' release state.
    ''' </summary>
    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)


    End Sub

End Class


''' <summary>
''' Circle variant: the dragged circle is turned into a polygon, handed to AddCreateElement and then
''' passed to the form.
''' </summary>
<ComClass(BufferByCircle.ClassId, BufferByCircle.InterfaceId, BufferByCircle.EventsId), _
 ProgId("BufferAnalyst.BufferByCircle")> _
Public NotInheritable Class BufferByCircle
    Inherits BaseTool

#Region "COM GUIDs"
    ''' <summary>
    ''' Each tool keeps its own ClassId so that the three CLSID registry keys do not collide.
    ''' </summary>
    Public Const ClassId As String = "a207fbbb-63f5-4d27-ac41-a810bcbf5434"
    Public Const InterfaceId As String = "9f4ba80a-6ac7-47e7-8073-22c3d998205a"
    Public Const EventsId As String = "9b388891-b38b-43e1-993a-7406344b3aaf"
#End Region

    ''' <summary>
    ''' Required method for ArcGIS Component Category registration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ControlsCommands.Register(regKey)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Required method for ArcGIS Component Category unregistration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ControlsCommands.Unregister(regKey)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Private Data Members"
    Private m_hookHelper As ESRI.ArcGIS.Controls.IHookHelper = Nothing
    Private m_pFillSymbol As ESRI.ArcGIS.Display.ISimpleFillSymbol = Nothing
    Public m_OnSelFeatureColChange As OnSelChangedEventHandler = Nothing

#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub
#End Region
    Public Sub New()

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "圆缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub
    Public Sub New(ByVal pFillSymbol As ISimpleFillSymbol)

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "圆缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

        m_pFillSymbol = pFillSymbol


    End Sub
    ''' <summary>
    ''' Same enable rule as BufferByPoint: disabled when the hook has no active view or throws.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If m_hookHelper Is Nothing Then
            m_hookHelper = New HookHelperClass()
        End If

        If Not hook Is Nothing Then
            Try
                m_hookHelper.Hook = hook

                If m_hookHelper.ActiveView Is Nothing Then
                    m_hookHelper = Nothing
                End If
            Catch
                m_hookHelper = Nothing
            End Try

            If m_hookHelper Is Nothing Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        End If

    End Sub

    Public Overrides Sub OnClick()

    End Sub

    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        ' A circle rubber band yields a circular arc, which is only a segment and not yet an area.
        Dim pRubberBand As ESRI.ArcGIS.Display.IRubberBand = New RubberCircleClass
        Dim pActiveView As IActiveView = m_hookHelper.ActiveView

        Dim pArc As ESRI.ArcGIS.Geometry.ICircularArc = CType(pRubberBand.TrackNew(pActiveView.ScreenDisplay, Nothing), ESRI.ArcGIS.Geometry.ICircularArc)
        ' Nothing or an empty arc means there is no circle to work with, so nothing is drawn and
        ' no form opens.
        If pArc Is Nothing Then Exit Sub
        If pArc.IsEmpty = True Then Exit Sub

        'graphic
        pArc.SpatialReference = m_hookHelper.FocusMap.SpatialReference
        If pArc.IsEmpty = True Then Exit Sub
        ' A Polygon is needed because the arc alone has no area; SetCircle then redefines the
        ' collection as one closed circle from the arc's center and radius, so center (100, 200)
        ' and radius 50 give a disk of radius 50 around (100, 200).
        Dim pSegColl As ESRI.ArcGIS.Geometry.ISegmentCollection = New ESRI.ArcGIS.Geometry.Polygon
        pSegColl.AddSegment(CType(pArc, ESRI.ArcGIS.Geometry.ISegment))
        pSegColl.SetCircle(pArc.CenterPoint, pArc.Radius)
        Dim pgeo As ESRI.ArcGIS.Geometry.IGeometry = CType(pSegColl, ESRI.ArcGIS.Geometry.IGeometry)

        ' The polygon goes with the view and fill symbol to mdlComm.AddCreateElement, and that
        ' call finishes before the modal form opens.
        mdlComm.AddCreateElement(pgeo, pActiveView, m_pFillSymbol)

        'Form
        Dim FrmBuffer As FrmBuffer = New FrmBuffer
        ' Same show-if-initialised, always-dispose pattern as the point tool, but the form
        ' receives the circle polygon.
        If FrmBuffer.InitForm(m_hookHelper.FocusMap, pgeo, m_pFillSymbol, m_OnSelFeatureColChange) = True Then
            FrmBuffer.ShowDialog()
        End If
        FrmBuffer.Dispose()

    End Sub

    ''' <summary>
    ''' Empty for the same reason as in the point tool: tracking happens entirely inside
    ''' OnMouseDown.
    ''' </summary>
    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)


    End Sub

End Class

''' <summary>
''' Polygon variant: the sketched shape is already an area, so it is used directly without a
''' conversion step.
''' </summary>
<ComClass(BufferByPolygon.ClassId, BufferByPolygon.InterfaceId, BufferByPolygon.EventsId), _
 ProgId("BufferAnalyst.BufferByPolygon")> _
Public NotInheritable Class BufferByPolygon
    Inherits BaseTool

#Region "COM GUIDs"
    Public Const ClassId As String = "8ef1f293-226a-412b-96e7-4a7b74ac4a36"
    Public Const InterfaceId As String = "abb93acf-f1ed-4237-9fab-8d080df0292c"
    Public Const EventsId As String = "8be9efe4-d802-4f8e-b260-c15f5a63a5f1"
#End Region

    ''' <summary>
    ''' Required method for ArcGIS Component Category registration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ControlsCommands.Register(regKey)
        MxCommands.Register(regKey)
    End Sub
    ''' <summary>
    ''' Required method for ArcGIS Component Category unregistration - 
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ControlsCommands.Unregister(regKey)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Private Data Members"
    Private m_hookHelper As ESRI.ArcGIS.Controls.IHookHelper = Nothing
    Private m_pFillSymbol As ESRI.ArcGIS.Display.ISimpleFillSymbol = Nothing
    Public m_OnSelFeatureColChange As OnSelChangedEventHandler = Nothing

#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub
#End Region
    Public Sub New()

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "面缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub
    Public Sub New(ByVal pFillSymbol As ISimpleFillSymbol)

        MyBase.New()

        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "面缓冲分析" ' arcmap.exe category and name (unique id)

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            Dim cursorResourceName As String = Me.GetType().Name + ".cur"
            m_cursor = New Cursor(Me.GetType(), cursorResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

        m_pFillSymbol = pFillSymbol


    End Sub
    ''' <summary>
    ''' Same enable rule as the other tools.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If m_hookHelper Is Nothing Then
            m_hookHelper = New HookHelperClass()
        End If

        If Not hook Is Nothing Then
            Try
                m_hookHelper.Hook = hook

                If m_hookHelper.ActiveView Is Nothing Then
                    m_hookHelper = Nothing
                End If
            Catch
                m_hookHelper = Nothing
            End Try

            If m_hookHelper Is Nothing Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        End If

    End Sub

    Public Overrides Sub OnClick()

    End Sub

    Public Overrides Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        ' The polygon rubber band returns the sketched IPolygon when the user finishes the sketch.
        Dim pRubberBand As ESRI.ArcGIS.Display.IRubberBand = New RubberPolygonClass
        Dim pActiveView As IActiveView = m_hookHelper.ActiveView

        Dim pRubberPolygon As ESRI.ArcGIS.Geometry.IPolygon = CType(pRubberBand.TrackNew(pActiveView.ScreenDisplay, Nothing), ESRI.ArcGIS.Geometry.IPolygon)
        ' No polygon or an empty one exits before anything is drawn or shown.
        If pRubberPolygon Is Nothing Then Exit Sub
        If pRubberPolygon.IsEmpty = True Then Exit Sub
        ' Set before AddCreateElement, so that call and the form both get the polygon in the focus
        ' map's spatial reference.
        pRubberPolygon.SpatialReference = m_hookHelper.FocusMap.SpatialReference


        ' Unlike the circle tool, the tracked polygon itself is passed on, without being rebuilt.
        mdlComm.AddCreateElement(pRubberPolygon, pActiveView, m_pFillSymbol)


        'Form
        Dim FrmBuffer As FrmBuffer = New FrmBuffer
        ' Shown only when InitForm accepts the polygon; disposed afterwards either way.
        If FrmBuffer.InitForm(m_hookHelper.FocusMap, pRubberPolygon, m_pFillSymbol, m_OnSelFeatureColChange) = True Then
            FrmBuffer.ShowDialog()
        End If
        FrmBuffer.Dispose()

    End Sub

    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)


    End Sub

End Class
