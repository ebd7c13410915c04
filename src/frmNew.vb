''' <summary>
''' Creates a new player from the name and callsign boxes, saves it and opens the hangar, or goes
''' back to the main menu.
''' </summary>
Public Class frmNew

    Private Sub lblOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOK.Click
        You = New CYou
        You.Name = txtName.Text
        You.Callsign = txtCallsign.Text
        ' The new player is saved before the hangar opens.
        You.Save()
        Me.Hide()
        myFrmHangar.Show()
    End Sub

    Private Sub lblExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExit.Click
        Me.Hide()
        myfrmMainMenu.Show()
    End Sub

End Class
