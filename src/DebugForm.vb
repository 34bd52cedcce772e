''' <summary>
''' Windows form whose load event and label-click handler are both empty.
''' </summary>
Public Class DebugForm

  Private Sub DebugForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub


  Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

  End Sub
End Class
