Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Xunit

''' <summary>
''' Checks that loading the PartialCUI assembly lists the ac_AutoWall.cuix partial menu once after
''' the host pumps for 1500 ms and runs its queued input. A second AdskMyTimerClass start must then
''' queue nothing, and running atwcui must keep exactly one listed entry. FILEDIA and CMDECHO must
''' stay 1 throughout.
''' </summary>
Public Class PartialCUITests
    ''' <summary>
    ''' The menu file sits in a menu folder beside the assembly, so this path matches whatever the
    ''' loader lists.
    ''' </summary>
    Private ReadOnly menuPath As String = Path.GetDirectoryName(GetType(PartialCUI.AdskMyTimerClass).Assembly.Location) & "\menu\ac_AutoWall.cuix"

    Private Function Listed() As Boolean
        Return StandIn.Host.MainMenu().PartialCuiFiles.Contains(menuPath)
    End Function

    <Fact>
    Public Sub P1_LoadsMenuOnceAtStartAndP2_ReloadsIt()
        ' A random folder name under the temp path gives each run a MENUNAME value no earlier run
        ' has used.
        Application.SetSystemVariable("MENUNAME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "acad"))
        StandIn.Host.Load(GetType(PartialCUI.AdskMyTimerClass).Assembly)
        StandIn.Host.Pump(1500)
        StandIn.Host.Run()
        Assert.True(Listed(), StandIn.Host.Output.ToString())
        Assert.Equal(1S, Application.GetSystemVariable("FILEDIA"))
        Assert.Equal(1S, Application.GetSystemVariable("CMDECHO"))

        ' A second start sees the menu listed and queues nothing.
        Dim second As New PartialCUI.AdskMyTimerClass()
        second.Initialize()
        StandIn.Host.Pump(1500)
        Assert.Empty(StandIn.Host.Input)

        StandIn.Host.Run("atwcui")
        Assert.True(Listed())
        Assert.Equal(1, StandIn.Host.MainMenu().PartialCuiFiles.Count)
        Assert.Equal(1S, Application.GetSystemVariable("CMDECHO"))
    End Sub
End Class
