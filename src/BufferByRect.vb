' Provides an ArcGIS map tool that buffers a rectangle dragged by the user, following the same
' path as the polyline tool but with an envelope. OnCreate attaches a hook helper and enables the
' tool only when the host has an active view. OnMouseDown tracks the box, gives it the focus map's
' spatial reference and passes it to mdlComm.AddCreateElement. It then opens FrmBuffer modally
' with the envelope, the fill symbol and the selection-change handler. The COM attributes and
' register functions expose the class by ProgId in the command categories of the controls and of
' ArcMap.
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF
Imports System.Runtime.InteropServices

<ComClass(BufferByRect.ClassId, BufferByRect.InterfaceId, BufferByRect.EventsId), _
ProgId("BufferAnalyst.BufferByRect")> _
Public NotInheritable Class BufferByRect
    Inherits BaseTool

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    ''' <summary>
    ''' Required method for ArcGIS Component Category registration -
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The format braces are escaped, so the GUID ends up wrapped in literal braces under
        ' HKEY_CLASSES_ROOT\CLSID, matching the CLSID that COM registers.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Registering in both categories lists the tool for the controls and for ArcMap;
        ' Unregister below removes the same key from both.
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

#End Region
#End Region

    ''' <summary>
    ''' Identities the ComClass attribute uses for this class; changing them leaves existing
    ''' registrations pointing elsewhere.
    ''' </summary>
    Public Const ClassId As String = "36afb115-c99f-4b51-b332-24900266740a"
    Public Const InterfaceId As String = "2148392d-e52f-4120-8dc7-a251097ef7ab"
    Public Const EventsId As String = "318b4ae7-6a3f-405e-a353-1ba9b3fa3734"

    ''' <summary>
    ''' Nothing until OnCreate succeeds with an active view; OnMouseDown reads the view and focus
    ''' map through it.
    ''' </summary>
    Private m_hookHelper As IHookHelper
    'Private class members used to create the symbol
    Private m_pFillSymbol As ISimpleFillSymbol

    ''' <summary>
    ''' Public field that the creating code fills in; it is forwarded to FrmBuffer to be hooked to
    ''' the buffer control's selection event.
    ''' </summary>
    Public m_OnSelFeatureColChange As OnSelChangedEventHandler

    Public Sub New()
        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "矩形缓冲分析"

        ' Failures loading the embedded bitmap or cursor are only traced; the tool is still
        ' created, just without the missing image.
        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            m_cursor = New System.Windows.Forms.Cursor(Me.GetType(), Me.GetType().Name + ".cur")
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor except that it keeps the fill symbol for drawing the
    ''' rectangle and for the dialog.
    ''' </summary>
    Public Sub New(ByVal pFillSymbol As ISimpleFillSymbol)
        MyBase.m_category = ""
        MyBase.m_caption = ""
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"
        MyBase.m_toolTip = ""
        MyBase.m_name = "矩形缓冲分析"

        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
            m_cursor = New System.Windows.Forms.Cursor(Me.GetType(), Me.GetType().Name + ".cur")
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

        m_pFillSymbol = pFillSymbol
    End Sub

    ''' <summary>
    ''' A Nothing hook leaves m_enabled unchanged; a hook that throws or gives no active view
    ''' disables the tool.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If m_hookHelper Is Nothing Then
            m_hookHelper = New HookHelperClass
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
        Dim pRubberBand As IRubberBand
        pRubberBand = New RubberEnvelope
        Dim pActiveView As IActiveView
        pActiveView = m_hookHelper.ActiveView
        Dim pEnvelope As IEnvelope
        ' The rubber envelope tracks a box dragged on the screen display and returns it as an
        ' IEnvelope.
        pEnvelope = pRubberBand.TrackNew(pActiveView.ScreenDisplay, Nothing)
        ' A cancelled or empty box ends the click without drawing or opening a dialog.
        If pEnvelope Is Nothing Then Exit Sub
        If pEnvelope.IsEmpty Then Exit Sub

        ' Uses the map's spatial reference so the box is in the same coordinates as the map.
        pEnvelope.SpatialReference = m_hookHelper.FocusMap.SpatialReference
        mdlComm.AddCreateElement(pEnvelope, pActiveView, m_pFillSymbol)

        Dim frmBuffer As FrmBuffer
        frmBuffer = New FrmBuffer()
        ' The envelope goes to the geometry overload of InitForm, the same one the polyline tool
        ' uses; the dialog shows only on success and is disposed either way.
        If (frmBuffer.InitForm(m_hookHelper.FocusMap, pEnvelope, m_pFillSymbol, m_OnSelFeatureColChange)) Then
            frmBuffer.ShowDialog()
        End If
        frmBuffer.Dispose()
    End Sub

    Public Overrides Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub

    Public Overrides Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)

    End Sub
End Class
