''' <summary>
''' Runs an action on the control's UI thread, queuing it without waiting when called from another
''' thread.
''' </summary>
Module Module1
  Public Sub Invoke(ByVal control As Windows.Forms.Control, ByVal action As Action)
    If control.InvokeRequired Then
      control.BeginInvoke(New MethodInvoker(Sub() action.Invoke))
    Else
      action.Invoke()
    End If
  End Sub

End Module
