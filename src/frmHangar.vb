''' <summary>
''' Hub screen for the player between missions: showing it starts the shop music and labels the fly
''' button with the next mission number, while each label click hides the hangar and opens the main
''' menu, equipment, mission or shop form, or saves the game.
''' </summary>
Public Class frmHangar
    ''' <summary>
    ''' Label text is built from You.MissionsFlown before the form is made visible, so MissionsFlown
    ''' = 2 shows "Fly Mission 3".
    ''' </summary>
    Public Overloads Sub Show()

        'Starts music
        Music_Play(App_Path() & "Data/Raptor_Shop.mid")

        'Sets the number of the mission, so you can fly it with the right one
        lblFly.Text = "Fly Mission " & You.MissionsFlown + 1

        MyBase.Visible = True
    End Sub

    Private Sub lblExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExit.Click
        MyBase.Hide()
        myfrmMainMenu.Show()
        ' The return button on the main menu is turned on after that form is shown.
        myfrmMainMenu.cmdReturn.Visible = True
    End Sub

    Private Sub lblEquip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEquip.Click
        MyBase.Hide()
        myFrmEquip.Show()
    End Sub

    Private Sub lblFly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFly.Click
        MyBase.Hide()
        myFrmMission.Show()
    End Sub

    Private Sub lblShop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblShop.Click
        MyBase.Hide()
        myFrmShop.Show()
    End Sub

    Private Sub lblSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSave.Click
        You.Save()
        ' This runs only after You.Save() returns.
        MsgBox("Game saved.", MsgBoxStyle.Information, "Save Game")
    End Sub
End Class
