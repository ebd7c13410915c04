Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the game once for all tests as Sub Main does, with a cache to clear, and runs the
''' mission window's own Load handler, which sets up the sound player.
''' </summary>
Public Class GameFixture
    Public Sub New()
        IO.File.WriteAllText(App_Path() & "Data/Cache/Stale.bmp", "")
        IO.File.WriteAllText("RemoveCache.txt", "")
        mdlMain.Load()
        Handler(myFrmMain, "frmMain_Load")
    End Sub
End Class

<CollectionDefinition("Game")>
Public Class GameCollection
    Implements ICollectionFixture(Of GameFixture)
End Class

Public Module Helpers
    Private Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Runs a form's event handler, as a click, key or load does.
    ''' </summary>
    Public Sub Handler(ByVal Form As Object, ByVal Name As String, Optional ByVal Args As EventArgs = Nothing)
        Form.GetType().GetMethod(Name, Members).Invoke(Form, New Object() {Form, If(Args, EventArgs.Empty)})
    End Sub

    Public Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        Return Owner.GetType().GetField(Name, Members).GetValue(Owner)
    End Function

    ''' <summary>
    ''' Runs Run while a timer presses the default button of each window that it opens with one
    ''' of these captions, as a user answers a message box or a file dialog.
    ''' </summary>
    Public Sub Answering(ByVal Run As Action, ByVal ParamArray Captions() As String)
        Dim Answer As New Timer With {.Interval = 100}
        AddHandler Answer.Tick, Sub()
                                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If Captions.Contains(F.Text) Then F.AcceptButton.PerformClick()
                                    Next
                                End Sub
        Answer.Start()
        Run()
        Answer.Stop()
    End Sub

    Public Sub ClearPools()
        ReDim Projectiles(66)
        ReDim Explosions(49)
        MegabombFlash = 0
    End Sub
End Module
