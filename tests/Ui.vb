Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Works the modal dialogs that a job opens as a user would: while the job runs, a
''' WinForms timer hands the topmost open form to each step in turn.</summary>
Public Module Ui

    ''' <summary>Fails when a step was not reached, a step failed, or a dialog was left open.</summary>
    Public Sub Drive(ByVal start As Action, ByVal ParamArray steps() As Action(Of Form))
        Dim taken As Integer = 0
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim leftOpen As Boolean = False
        Dim deadline As Date = Date.Now.AddSeconds(15)
        Dim timers As New List(Of Timer)
        Dim watch As EventHandler = Nothing
        Dim startTimer As Action =
            Sub()
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick, watch
                timers.Add(timer)
                timer.Start()
            End Sub
        watch =
            Sub(sender, e)
                Dim forms = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                If forms.Count = 0 Then Return
                If taken < steps.Length AndAlso failure Is Nothing Then
                    ' Mono fires no timer again while its Tick runs, so a step that opens a dialog
                    ' leaves the next step to a new timer.
                    CType(sender, Timer).Stop()
                    startTimer()
                    taken += 1
                    Try
                        steps(taken - 1)(forms.Last())
                    Catch ex As Exception
                        failure = ExceptionDispatchInfo.Capture(ex)
                    End Try
                ElseIf failure IsNot Nothing OrElse Date.Now > deadline Then
                    leftOpen = failure Is Nothing
                    forms.Last().Close()
                End If
            End Sub
        startTimer()
        Try
            start()
        Finally
            timers.ForEach(Sub(t) t.Dispose())
        End Try
        failure?.Throw()
        Assert.Equal(steps.Length, taken)
        Assert.False(leftOpen, "a dialog was left open")
    End Sub

    ''' <summary>The control whose name or text is key.</summary>
    Public Function Find(ByVal root As Control, ByVal key As String) As Control
        For Each c As Control In root.Controls
            If c.Name = key OrElse c.Text = key Then Return c
            Dim inner As Control = Find(c, key)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Function FindAll(Of T As Control)(ByVal root As Control) As List(Of T)
        Dim found = root.Controls.OfType(Of T)().ToList()
        For Each c As Control In root.Controls
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function

    Public Sub Click(ByVal form As Form, ByVal key As String)
        Dim target As Control = Find(form, key)
        If TypeOf target Is RadioButton Then CType(target, RadioButton).PerformClick() Else CType(target, Button).PerformClick()
    End Sub

    ''' <summary>Ticks or unticks the layer's box in the grid, as a click on the box does.</summary>
    Public Sub TickLayer(ByVal form As Form, ByVal layerName As String)
        Dim grid As DataGridView = FindAll(Of DataGridView)(form).Single()
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = layerName)
        grid.CurrentCell = row.Cells(0)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(0, row.Index)})
    End Sub

    ''' <summary>Closes a message box and gives its text.</summary>
    Public Function CloseMessage(ByVal box As Form) As String
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
        box.Close()
        Return text
    End Function

    Public Function Area(ByVal shape As Object) As Double
        Return CType(shape, ESRI.ArcGIS.Geometry.IArea).Area
    End Function

End Module
