' Hosts a UCStatistic docked to fill pnlControl and returns the result of its InitForm with the
' given layers and map.
Imports ESRI.ArcGIS.Carto

Public Class FrmStatistic
    Dim ucStat As UCStatistic

    Public Function InitForm(ByVal pFeatureLayerList As Collection, ByVal pMap As IMap) As Boolean
        ucStat = New UCStatistic
        pnlControl.Controls.Add(ucStat)
        ucStat.Dock = DockStyle.Fill
        Return ucStat.InitForm(pFeatureLayerList, pMap)
    End Function

End Class
