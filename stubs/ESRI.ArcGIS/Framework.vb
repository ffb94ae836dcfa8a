' Stand-in for the parts of ArcObjects that a command plugs into, which can't be had here:
' ESRI.ArcGIS.esriSystem's units, the hook helper of ESRI.ArcGIS.Controls, the base classes of
' ESRI.ArcGIS.ADF.BaseClasses and the component categories of ESRI.ArcGIS.ADF.CATIDs.
Imports ESRI.ArcGIS.Carto
Imports Microsoft.Win32

Namespace ESRI.ArcGIS.esriSystem

    Public Enum esriUnits
        esriUnknownUnits
        esriInches
        esriPoints
        esriFeet
        esriMiles
        esriMillimeters
        esriCentimeters
        esriMeters
        esriKilometers
        esriDecimalDegrees
        esriDecimeters
    End Enum

End Namespace

Namespace ESRI.ArcGIS.Controls

    Public Interface IHookHelper
        Property Hook As Object
        ReadOnly Property ActiveView As IActiveView
        ReadOnly Property FocusMap As IMap
    End Interface

    ''' <summary>Gives the active view and map of the hook that the host hands to OnCreate; a
    ''' hook that is no active view gives Nothing.</summary>
    Public Class HookHelperClass
        Implements IHookHelper

        Public Property Hook As Object Implements IHookHelper.Hook

        Public ReadOnly Property ActiveView As IActiveView Implements IHookHelper.ActiveView
            Get
                Return TryCast(Hook, IActiveView)
            End Get
        End Property

        Public ReadOnly Property FocusMap As IMap Implements IHookHelper.FocusMap
            Get
                Return ActiveView?.FocusMap
            End Get
        End Property
    End Class

End Namespace

Namespace ESRI.ArcGIS.ADF.BaseClasses

    Public MustInherit Class BaseCommand
        Protected m_category As String
        Protected m_caption As String
        Protected m_message As String
        Protected m_toolTip As String
        Protected m_name As String
        Protected m_bitmap As System.Drawing.Bitmap
        Protected m_enabled As Boolean = True

        Public ReadOnly Property Enabled As Boolean
            Get
                Return m_enabled
            End Get
        End Property

        Public ReadOnly Property Bitmap As System.Drawing.Bitmap
            Get
                Return m_bitmap
            End Get
        End Property

        Public MustOverride Sub OnCreate(ByVal hook As Object)

        Public Overridable Sub OnClick()
        End Sub
    End Class

    Public MustInherit Class BaseTool
        Inherits BaseCommand

        Protected m_cursor As System.Windows.Forms.Cursor

        Public ReadOnly Property Cursor As System.Windows.Forms.Cursor
            Get
                Return m_cursor
            End Get
        End Property

        Public Overridable Sub OnMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        End Sub

        Public Overridable Sub OnMouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        End Sub

        Public Overridable Sub OnMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        End Sub
    End Class

End Namespace

Namespace ESRI.ArcGIS.ADF.CATIDs

    ''' <summary>Writes and deletes "regKey\Implemented Categories\{category}" in the registry
    ''' (Mono keeps a registry of its own). regKey starts with HKEY_CLASSES_ROOT\.</summary>
    Friend Module CategoryKeys
        Private Function KeyPath(ByVal regKey As String, ByVal category As String) As String
            Return regKey.Substring(regKey.IndexOf("\"c) + 1) & "\Implemented Categories\" & category
        End Function

        Sub Add(ByVal regKey As String, ByVal category As String)
            Registry.ClassesRoot.CreateSubKey(KeyPath(regKey, category)).Close()
        End Sub

        Sub Remove(ByVal regKey As String, ByVal category As String)
            Registry.ClassesRoot.DeleteSubKeyTree(KeyPath(regKey, category), False)
        End Sub
    End Module

    ''' <summary>The category of the commands that the map and page layout controls list. The id
    ''' is the stand-in's own.</summary>
    Public NotInheritable Class ControlsCommands
        Public Const Id As String = "{6b0c8d2e-3f0a-4c55-9d1e-7a41c2f8b901}"

        Public Shared Sub Register(ByVal regKey As String)
            CategoryKeys.Add(regKey, Id)
        End Sub

        Public Shared Sub Unregister(ByVal regKey As String)
            CategoryKeys.Remove(regKey, Id)
        End Sub
    End Class

    ''' <summary>The category of the commands that the desktop map application lists. The id is
    ''' the stand-in's own.</summary>
    Public NotInheritable Class MxCommands
        Public Const Id As String = "{d4e2a7b3-81c6-4f0d-a5b9-2e6f90c13d47}"

        Public Shared Sub Register(ByVal regKey As String)
            CategoryKeys.Add(regKey, Id)
        End Sub

        Public Shared Sub Unregister(ByVal regKey As String)
            CategoryKeys.Remove(regKey, Id)
        End Sub
    End Class

End Namespace
