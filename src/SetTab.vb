''' <summary>
''' Handler signature for tab page change events; its argument class adds nothing to EventArgs.
''' </summary>
Public Delegate Sub SelectedTabPageChangeEventHandler(ByVal sender As Object, ByVal e As TabPageChangeEventArgs)

Public Class TabPageChangeEventArgs
    Inherits EventArgs
End Class
