Public Class frmLoader

    ''' <summary>
    ''' AppendText scrolls to the end, keeping the newest line in view.
    ''' </summary>
    Public Sub AddMessage(ByVal Message As String)
        'Adds a mesage to the message log, and shows the most recent ones
        txtLoad.AppendText(Message & vbNewLine)
    End Sub

    Private Sub frmLoader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
