''' <summary>
''' A form whose empty Load handler adds no behavior.
''' </summary>
Public Class frmTray

    Private Sub frmTray_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
