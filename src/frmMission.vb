''' <summary>
''' Briefing screen that starts a level when the player clicks anywhere on it.
''' </summary>
Public Class frmMission

    Private Sub lblClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClick.Click
        ' Passing Nothing works because the form's click handler ignores both of its arguments.
        frmMission_Click(Nothing, Nothing)
    End Sub

    Private Sub frmMission_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Hide()
        ' The level is generated before the main form is shown, so it is already set up when the
        ' form appears.
        myFrmMain.GenerateLevel()
        myFrmMain.Show()
    End Sub

End Class
