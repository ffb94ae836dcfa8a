''' <summary>
''' Signature for a selection-changed event: sender object plus empty EventArgs.
''' </summary>
Public Delegate Sub OnSelChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
