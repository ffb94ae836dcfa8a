' Hosts a UCBuffer docked to fill pnlControl and initialises it in one of two ways. One passes a
' sketched geometry and attaches a selection handler; the other passes only the map and symbol.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display

Public Class FrmBuffer
    Public ucBufferAnalyst As UCBuffer

    Public ucss As Boolean

    Public Function InitForm(ByVal pMap As IMap, ByVal pGeometry As IGeometry, _
                             ByVal pFillSymbol As ISimpleFillSymbol, _
                             ByVal m_OnSelFeatureColChange As OnSelChangedEventHandler) As Boolean
        ucBufferAnalyst = New UCBuffer
        pnlControl.Controls.Add(ucBufferAnalyst)
        ucBufferAnalyst.Dock = DockStyle.Fill

        ' The handler is attached before InitDrawShapeForm runs, so selection changes raised
        ' during initialisation already reach it.
        AddHandler ucBufferAnalyst.OnSelFeatureColChange, m_OnSelFeatureColChange

        If ucBufferAnalyst.InitDrawShapeForm(pMap, pGeometry, pFillSymbol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each InitForm call creates and adds a new UCBuffer; the result is whatever UCBuffer.InitForm
    ''' returns.
    ''' </summary>
    Public Function InitForm(ByVal pMap As IMap, ByVal pFillSymbol As ISimpleFillSymbol) As Boolean
        ucBufferAnalyst = New UCBuffer
        pnlControl.Controls.Add(ucBufferAnalyst)
        ucBufferAnalyst.Dock = DockStyle.Fill

        If ucBufferAnalyst.InitForm(pMap, pFillSymbol) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub FrmBuffer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
