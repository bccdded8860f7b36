' What every test shares: the host started anew in the test output folder, which the build makes
' a game folder (scripts/ holds the built mod). The tests share one world, so none run in parallel.
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class HostTest
    Protected Shared ReadOnly GameFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Protected Sub New()
        Restart()
    End Sub

    Protected Shared Sub Restart()
        Directory.SetCurrentDirectory(GameFolder)
        Host.Start(GameFolder)
    End Sub

    Protected Shared ReadOnly Property PlayerPed As Ped
        Get
            Return World.Player.Character
        End Get
    End Property

    Protected Shared Sub Frames(count As Integer)
        For i = 1 To count
            Host.Frame()
        Next
    End Sub

    Protected Shared Function Setting(name As String) As String
        Return Convert.ToString(Host.Setting(name))
    End Function
End Class
