''' <summary>The rules that the removal and the repair rest on, on the temporary registry and folders.</summary>
Public Class RulesTests

    <Fact>
    Public Sub InstalledApplicationsReadsBothKeysAndKeepsTheFirstOfOneName()
        PrepareMachine()
        ' Same name as {D4} but under the WOW6432Node key, which is read second, so {D4}'s command
        ' is the one kept.
        AddEntry(Wow6432UninstallKey & "{D4-32}", "LandeDex 4", "MsiExec.exe /I{D4-32}")

        Dim oApplications As Dictionary(Of String, AppInfo) = New ProgramsAndFeatures().InstalledApplications()

        ' Six names come from PrepareMachine; the duplicate LandeDex 4 adds none.
        Assert.Equal(6, oApplications.Count)
        Assert.Equal("MsiExec.exe /X{B3}", oApplications("PDF Writer 3").UnInstallPath)
        Assert.Equal("MsiExec.exe /I{D4}", oApplications("LandeDex 4").UnInstallPath)
        ' The viewer has no DisplayName, so its key name is the entry's name, and the test store
        ' returns key names in lower case.
        Assert.Equal(ViewerUninstaller, oApplications(ViewerKeyName.ToLower).UnInstallPath)
    End Sub

    <Fact>
    Public Sub RemoveV3OfficeAddinsRegistryKeysDeletesOnlyAddinEntriesInBothKeys()
        PrepareMachine()
        ' Mixed case on purpose: the match lowers both sides.
        AddEntry(Wow6432UninstallKey & "{C3-32}", "landedex OFFICE addin 3 x86", "MsiExec.exe /I{C3-32}")

        Call New ProgramsAndFeatures().RemoveV3OfficeAddinsRegistryKeys()

        Assert.False(KeyExists(UninstallKey & "{C3}"))
        Assert.False(KeyExists(Wow6432UninstallKey & "{C3-32}"))
        ' Seven entries before, both add-in entries gone, five left: the suite, PDF Writer 3, the
        ' viewer, LandeDex 4 and the other program.
        Assert.Equal(5, New ProgramsAndFeatures().InstalledApplications().Count)
    End Sub

    <Fact>
    Public Sub PrinterKeysGoByNameInAnyCaseAndMissingKeysAreNoError()
        PrepareMachine()
        ' A second environment and version with a differently cased driver name, to show every
        ' Drivers version key is searched.
        Registry.LocalMachine.CreateSubKey(PrintKey & "Environments\Windows NT x86\Drivers\Version-2\pdf WRITER (x86)").Close()
        Dim oPrinterManagement As New PrinterManagement

        oPrinterManagement.RemovePrinterDevice("LandeDex PDF Printer")
        ' The second call finds the printer gone and only logs it.
        oPrinterManagement.RemovePrinterDevice("LandeDex PDF Printer")
        oPrinterManagement.RemovePrinterRegistryKeys("PDF Writer")

        Assert.False(KeyExists(PrintKey & "Printers\LandeDex PDF Printer"))
        Assert.False(KeyExists(PrintKey & "Monitors\PDF Writer Monitor"))
        Assert.False(KeyExists(PrintKey & "Environments\Windows x64\Drivers\Version-3\PDF Writer Driver"))
        Assert.False(KeyExists(PrintKey & "Environments\Windows NT x86\Drivers\Version-2\pdf WRITER (x86)"))
        Assert.True(KeyExists(PrintKey & "Printers\Other Printer"))
        Assert.True(KeyExists(PrintKey & "Environments\Windows x64\Drivers\Version-3\Other Driver"))

        ' With the whole Print key gone, both methods get Nothing from OpenSubKey and must return
        ' without throwing.
        Registry.LocalMachine.DeleteSubKeyTree("SYSTEM")
        oPrinterManagement.RemovePrinterDevice("LandeDex PDF Printer")
        oPrinterManagement.RemovePrinterRegistryKeys("PDF Writer")
    End Sub

    <Fact>
    Public Sub DeleteProgramFilesLandeDexFolderClearsEachProgramFilesFolder()
        PrepareMachine()
        Dim sProgramFilesX86 As String = Path.Combine(Root, "ProgramFilesX86")
        Directory.CreateDirectory(Path.Combine(sProgramFilesX86, "landedex", "bin"))
        ' DeleteProgramFilesLandeDexFolder reads both variables from this process's environment,
        ' so the x86 one is set here.
        Environment.SetEnvironmentVariable("ProgramFiles(x86)", sProgramFilesX86)
        Try
            DeleteProgramFilesLandeDexFolder("landedex")
            Assert.False(Directory.Exists(Path.Combine(ProgramFiles, "landedex")))
            Assert.False(Directory.Exists(Path.Combine(sProgramFilesX86, "landedex")))

            ' A second pass finds nothing and logs Not found for each folder.
            DeleteProgramFilesLandeDexFolder("landedex")
            Assert.Contains("DeleteProgramFilesLandeDexFolder() -- Not found " & Path.Combine(sProgramFilesX86, "landedex"), File.ReadAllText(LogFile()))
        Finally
            ' Cleared so later tests see only the ProgramFiles folder.
            Environment.SetEnvironmentVariable("ProgramFiles(x86)", Nothing)
        End Try
    End Sub

End Class
