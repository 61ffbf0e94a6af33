''' <summary>The built program started with a command-line word.</summary>
Public Class AutoModeTests

    ''' <summary>
    ''' Each mode word is checked against the exact command lines the stubs recorded, in order;
    ''' AutoAll gives AutoV3Cleanup's three followed by AutoV4Repair's one.
    ''' </summary>
    <Theory>
    <InlineData("AutoAll", "MsiExec.exe /X{A3} /passive|unins000.exe /silent /norestart|MsiExec.exe /x{C3} /passive|MsiExec.exe /fa {D4} /passive")>
    <InlineData("AutoV3Cleanup", "MsiExec.exe /X{A3} /passive|unins000.exe /silent /norestart|MsiExec.exe /x{C3} /passive")>
    <InlineData("AutoV4Repair", "MsiExec.exe /fa {D4} /passive")>
    Public Sub AutoModeDoesItsStepsAndEnds(sMode As String, sRecords As String)
        PrepareMachine()
        Dim oRun = RunProgram(sMode)

        Assert.True(oRun.Ended)
        Assert.Equal(0, oRun.ExitCode)
        Assert.Contains("CheckForAutoProcessing() - " & sMode & " process starting", oRun.Log)
        ' Commands are not run as stored: {C3}'s MsiExec.exe /I{C3} is recorded as MsiExec.exe
        ' /x{C3} /passive, and {D4}'s /I{D4} as /fa {D4} /passive.
        Assert.Equal(sRecords.Split("|"c), oRun.Records)
        ' Only the two modes that remove v3 log a removed Program Files folder.
        Assert.Equal(sMode <> "AutoV4Repair", oRun.Log.Contains("DeleteProgramFilesLandeDexFolder() -- Removed"))
    End Sub

    <Fact>
    Public Sub AutoV4RepairWithNoV4EntryLogsTheErrorAndEnds()
        ' With no LandeDex 4 entry the repair worker logs an error, yet the process still exits
        ' with 0 and no stub runs.
        PrepareMachine(bWithV4:=False)
        Dim oRun = RunProgram("AutoV4Repair")

        Assert.Equal(0, oRun.ExitCode)
        Assert.Contains("bwV4_DoWork() -- Error: ", oRun.Log)
        Assert.Contains("bwV4_RunWorkerCompleted() -- Errors were raised", oRun.Log)
        Assert.Empty(oRun.Records)
    End Sub

    <Fact>
    Public Sub AutoV3CleanupSkipsAMissingViewerAndNamesEachProfileInFull()
        PrepareMachine()
        ' Without the viewer's key its unins000.exe step is skipped rather than failed, leaving
        ' two records.
        Registry.LocalMachine.DeleteSubKeyTree(UninstallKey & ViewerKeyName)
        ' The profile's folder name keeps its dot, so the log must show john.smith whole.
        Using regProfile As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList\S-1-5-21-1001")
            regProfile.SetValue("ProfileImagePath", "C:\Users\john.smith")
        End Using
        Dim oRun = RunProgram("AutoV3Cleanup")

        Assert.Equal({"MsiExec.exe /X{A3} /passive", "MsiExec.exe /x{C3} /passive"}, oRun.Records)
        Assert.Contains("bwV3_RunWorkerCompleted() -- Suite v3 and components are removed", oRun.Log)
        Assert.Contains("CleanUpUserProfiles() -- Profile: 'john.smith' did not need cleaning.", oRun.Log)
    End Sub

    <Theory>
    <InlineData("Bogus", "ValidateArguments() -- Error: Unknown argument 'Bogus'")>
    <InlineData("AutoAll AutoV4Repair", "ValidateArguments() -- Error: There are too many arguments")>
    Public Sub WrongArgumentIsLoggedAndLeavesTheWindowOpen(sArguments As String, sError As String)
        PrepareMachine()
        ' A wrong argument leaves the window open, so the run waits only 15 seconds before killing
        ' it, and Ended stays False.
        Dim oRun = RunProgram(sArguments, iSeconds:=15)

        Assert.False(oRun.Ended)
        Assert.Contains(sError, oRun.Log)
        Assert.Contains("frmMain_FormLoad() complete", oRun.Log)
        Assert.Empty(oRun.Records)
    End Sub

End Class
