''' <summary>
''' Main menu form that sends the player to the other forms and manages the shared player object
''' You. Each navigation handler hides this form before showing the next one, so only one of these
''' windows is visible at a time. Saving needs an existing You. Loading reads the chosen file into a
''' fresh object and puts it into You only when the read succeeds, then opens the hangar.
''' </summary>
Public Class frmMainMenu
    ''' <summary>
    ''' End stops the whole application at once without calling Save, so progress since the last
    ''' save is not written.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Calling Save on Nothing would throw, so a missing player is reported to the user
        ' instead.
        If You IsNot Nothing Then
            You.Save()
            MsgBox("Game saved.", MsgBoxStyle.Information, "Save Game")
        Else
            MsgBox("No game in session to save.", MsgBoxStyle.Information, "Save Game.")
        End If
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        Me.Hide()
        myfrmNew.Show()
    End Sub

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        OpenFileDialog.InitialDirectory = App_Path()
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            ' The file is loaded into a new CYou, which replaces You only when the load succeeds.
            Dim Loaded As New CYou
            If Loaded.Load(OpenFileDialog.FileName) Then
                You = Loaded
                'Game Loaded
                Me.Hide()
                myFrmHangar.Show()
            Else
                MsgBox("Player could not be loaded.  It may be from an old version, or modified outside Raptor.", MsgBoxStyle.Information, "Load")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Goes back to the hangar with You left exactly as it is; no player state is touched here.
    ''' </summary>
    Private Sub cmdReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReturn.Click
        Me.Hide()
        myFrmHangar.Show()
    End Sub

    Private Sub cmdOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptions.Click
        Me.Hide()
        myFrmOptions.Show()
    End Sub

    Private Sub cmdCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCredits.Click
        MsgBox("When I was little, I used to adore the original Raptor: Call of the Shadows by Cygnus Studios.  In April 2006, I found my original copy of it and started playing it all over again.  Since I was stuck on my pitiful laptop for a week, I decided I would make a 'sequel' to Raptor in loving memory of one my childhood favorites.  I hope all of you enjoy this game as much as I did remaking it." & vbNewLine & "-Pilot Nova" & vbNewLine & "--Skyforge Games" & vbNewLine & vbNewLine & "''It is said that imitation is the greatest of all compliments.'' -Old Proverb" & vbNewLine & vbNewLine & "Original Raptor: Call of the Shadows made by Cygnus Studios and published by Apogee in 1994." & vbNewLine & "''Raptor II'', created by Skyforge Games.", MsgBoxStyle.Information, "Credits")
    End Sub

    Private Sub frmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The version text is built from three separate values in month/day/year order with a
        ' leading V.
        lblVersion.Text = "V" & Version_Month & "/" & Version_Day & "/" & Version_Year
    End Sub
End Class
