' Provides an ArcGIS command, not a mouse tool, that opens the buffer dialog without any sketched
' shape. OnCreate enables the command only when its hook gives an active view. OnClick opens
' FrmBuffer with the focus map and the stored fill symbol, through the overload that takes no
' geometry and no selection handler. The COM attributes and register functions expose it by ProgId
' among the command categories of the controls and of ArcMap.
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF
Imports System.Runtime.InteropServices
<ComClass(BufferCommand.ClassId, BufferCommand.InterfaceId, BufferCommand.EventsId), ProgId("BufferAnalyst.BufferCommand")> _
Public NotInheritable Class BufferCommand
    Inherits BaseCommand

    ''' <summary>
    ''' COM identities referenced by the ComClass attribute; each must stay unique to this class.
    ''' </summary>
    Public Const ClassId As String = "2f819844-57fc-42b6-9d0a-87de8e331245"
    Public Const InterfaceId As String = "b3982c0c-1659-4ae3-bfd9-ae5a671aa88d"
    Public Const EventsId As String = "a9172d66-aef7-47e7-9ba7-fa603f6b45f4"

    ''' <summary>
    ''' Nothing until OnCreate finds an active view; OnClick reads the focus map through it.
    ''' </summary>
    Private m_hookHelper As IHookHelper
    'Private class members used to create the symbol
    Private m_pFillSymbol As ISimpleFillSymbol

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Called during COM registration with this type; it and UnregisterFunction go through the
    ''' category helpers, so both touch the same key.
    ''' </summary>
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
        ' With the escaped braces, the key is HKEY_CLASSES_ROOT\CLSID followed by the GUID in
        ' literal braces.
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

#End Region
#End Region

    Public Sub New()
        MyBase.m_category = ""  'localizable text
        MyBase.m_caption = ""   'localizable text
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"   'localizable text
        MyBase.m_toolTip = ""   'localizable text
        MyBase.m_name = "缓冲分析"

        ' Only a bitmap is loaded, since a command has no cursor; a missing resource is just
        ' traced.
        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub
    Public Sub New(ByVal pFillSymbol As ISimpleFillSymbol)
        MyBase.m_category = ""  'localizable text
        MyBase.m_caption = ""   'localizable text
        MyBase.m_message = "This should work in ArcMap/MapControl/PageLayoutControl"   'localizable text
        MyBase.m_toolTip = ""   'localizable text
        MyBase.m_name = "缓冲分析"
        Try
            Dim bitmapResourceName As String = Me.GetType().Name + ".bmp"
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

        m_pFillSymbol = pFillSymbol
    End Sub

    ''' <summary>
    ''' A Nothing hook leaves m_enabled as it was; a failing hook, or one without an active view,
    ''' disables the command.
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
        Dim frmBuffer As FrmBuffer
        frmBuffer = New FrmBuffer()
        ' Uses the two-argument overload, so no geometry is preset and no selection handler is
        ' attached; the dialog appears only if initialisation succeeds.
        If (frmBuffer.InitForm(m_hookHelper.FocusMap, m_pFillSymbol)) Then
            frmBuffer.ShowDialog()
        End If
        frmBuffer.Dispose()
    End Sub
End Class
