Imports System.Threading

''' <summary>The main window as a user works it.</summary>
Public Class WindowTests

    <Fact>
    Public Sub WindowListsEveryEntryAndFillsTheFiveBoxes()
        PrepareMachine()
        ' The form is built in this process, so it reads the same temporary registry that
        ' PrepareMachine filled.
        Using oForm As New frmMain
            oForm.Show()

            ' The test host is started with many arguments, so the window is left for manual use
            Assert.Equal(FormWindowState.Normal, oForm.WindowState)
            ' The title ends with a version after " - Version: ".
            Assert.Matches(" - Version: \S+$", oForm.Text)
            ' Every entry is listed, including the unrelated program and the viewer under its
            ' lower-cased key name; sorted here because the list's own order is not asserted.
            Assert.Equal({"LandeDex 4", "LandeDex Office Addin 3 (build 1234)", "LandeDex Suite v3", "PDF Writer 3", "Some Other Program", ViewerKeyName.ToLower},
                         oForm.listboxInstalledApplications.Items.Cast(Of String).OrderBy(Function(s) s, StringComparer.Ordinal))
            ' Each box holds the command as stored, such as MsiExec.exe /X{A3}; the /passive forms
            ' seen in the run records are not in the boxes.
            Assert.Equal("MsiExec.exe /X{A3}", oForm.txtV3Installer.Text)
            Assert.Equal("MsiExec.exe /X{B3}", oForm.txtPDFPrinter.Text)
            ' The viewer has no DisplayName, yet its box still gets its uninstaller path.
            Assert.Equal(ViewerUninstaller, oForm.txtTrackerViewer.Text)
            Assert.Equal("MsiExec.exe /I{C3}", oForm.txtV3Office2013Addins.Text)
            Assert.Equal("MsiExec.exe /I{D4}", oForm.txtV4Installer.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SetPutsThePickedEntrysCommandInItsBox()
        PrepareMachine()
        Using oForm As New frmMain
            oForm.Show()

            ' Set copies whichever entry is picked, even an unrelated one.
            oForm.listboxInstalledApplications.SelectedItem = "Some Other Program"
            oForm.cmdSetv4.PerformClick()
            Assert.Equal("other.exe", oForm.txtV4Installer.Text)

            oForm.listboxInstalledApplications.ClearSelected()
            ' With nothing picked, Set writes an error into the box and the log rather than
            ' throwing.
            oForm.cmdSetv3.PerformClick()
            Assert.StartsWith("Error: ", oForm.txtV3Installer.Text)
            Assert.Contains("cmdSetv3_Click() -- Error: ", File.ReadAllText(LogFile()))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveV3AndRepairV4DoesEveryStepThenClosesBothWindows()
        PrepareMachine()
        Using oForm As New frmMain
            oForm.Show()
            ' Runs the whole removal and repair, showing exactly one status window.
            oForm.cmdCleanup.PerformClick()

            Dim oStatus As frmStatus = Application.OpenForms.OfType(Of frmStatus).Single()
            For Each sStep As String In {"LandeDex Suite v3 is currently being removed.", "PDF Writer is currently being removed.",
                                         "PDF-Xchange PDF viewer is currently being removed.", "LandeDex Office Addin v3 is currently being removed.",
                                         "LandeDex Suite v4 is currently being repaired.", "Tasks completed."}
                Assert.Contains(sStep, oStatus.txtStatus.Text)
            Next
            ' Machine's constructor set this process's TMPDIR to Root, so the stubs record there;
            ' PDF Writer 3's MSI command leaves no record, while its printer keys are still
            ' removed.
            Assert.Equal({"MsiExec.exe /X{A3} /passive", "unins000.exe /silent /norestart", "MsiExec.exe /x{C3} /passive", "MsiExec.exe /fa {D4} /passive"},
                         Records(Root))
            Assert.False(KeyExists(PrintKey & "Printers\LandeDex PDF Printer"))
            Assert.False(KeyExists(PrintKey & "Monitors\PDF Writer Monitor"))
            Assert.False(KeyExists(PrintKey & "Environments\Windows x64\Drivers\Version-3\PDF Writer Driver"))
            Assert.False(KeyExists(UninstallKey & "{C3}"))
            ' Only keys naming the printer or PDF Writer go; others stay.
            Assert.True(KeyExists(PrintKey & "Printers\Other Printer"))
            Assert.False(Directory.Exists(Path.Combine(ProgramFiles, "landedex")))
            Dim sLog As String = File.ReadAllText(LogFile())
            Assert.Contains("bwV3_RunWorkerCompleted() -- Suite v3 and components are removed", sLog)
            Assert.Contains("bwV4_RunWorkerCompleted() -- Suite v4 has been repaired", sLog)

            ' About 4 s later both windows close
            Dim oWatch As Stopwatch = Stopwatch.StartNew()
            ' No message loop runs on this thread, so DoEvents lets the forms handle their queued
            ' events, including the close; 10 seconds bounds the wait.
            Do Until oForm.IsDisposed OrElse oWatch.Elapsed.TotalSeconds > 10
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            Assert.True(oForm.IsDisposed)
            Assert.True(oStatus.IsDisposed)
        End Using
    End Sub

End Class
