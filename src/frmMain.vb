' Lists the installed programs, fills the path boxes for Suite v3 components and the Suite v4
' installer by matching program names, and then removes v3 and repairs v4 through two background
' workers run one after the other. The run starts either from the Cleanup button or, when a single
' recognised command-line word is given, automatically at the end of loading. Each worker runs
' external uninstall or repair commands and waits for each to exit, while the UI thread pumps
' messages with DoEvents until the worker is no longer busy, so progress and completion events can
' still run. moErrorOccurred is shared by every handler and both worker threads; it is reset
' before the v4 step, and the outcome goes to the log so that no user needs to be present. After
' the v4 worker completes, a timer closes the status window and disposes this form.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports LandeDex_Suite_v3_Removal_Tool.Common

Public Class frmMain

    ''' <summary>
    ''' Replaced wholesale by LoadTheInstalledApplications; the Set buttons look entries up with the
    ''' list box's current text as the key, so a text that is not a key raises KeyNotFoundException.
    ''' </summary>
    Private moInstalledApplicationCollection As Dictionary(Of String, AppInfo) = New Dictionary(Of String, AppInfo)
    ''' <summary>
    ''' Written from the UI thread and from both worker threads without locking; it is read by Load
    ''' after argument parsing and by each RunWorkerCompleted handler to choose the log message.
    ''' </summary>
    Private moErrorOccurred As Boolean = False
    ''' <summary>
    ''' Set once in Load from ValidateArguments; CheckForAutoProcessing runs nothing for Invalid.
    ''' </summary>
    Private moOperatingMode As eAutoMode

    ''' <summary>
    ''' Invalid doubles as the interactive mode, so a missing or unrecognised argument leaves the
    ''' user in control rather than being rejected.
    ''' </summary>
    Private Enum eAutoMode
        Invalid
        AutoAll
        AutoV3Cleanup
        AutoV4Repair
    End Enum

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        moInstalledApplicationCollection = Nothing
        bwV3.Dispose()
        bwV4.Dispose()
        Call LogEvent("frmMain_FormClosed()")
    End Sub

    ''' <summary>
    ''' The order matters: the installed programs must be loaded, which also fills the path boxes,
    ''' before CheckForAutoProcessing reads those boxes to start an automatic run.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call LogEvent(" ")
            Call LogEvent("Version: " & Application.ProductVersion)
            Call LogEvent("******** LOG BEGINS ********")
            Call LogEvent("frmMain_FormLoad() begin")

            Me.Text = Me.Text & " - Version: " & Application.ProductVersion

            ' Index 0 is the program's own path, which is why ValidateArguments looks for a count
            ' of exactly 2.
            Dim asArgs() As String = Environment.GetCommandLineArgs()
            moOperatingMode = ValidateArguments(asArgs)

            ' moErrorOccurred can only be true here if ValidateArguments threw; End then ends the
            ' process at once, without running further form events.
            If moErrorOccurred Then
                ' An error has occurred, halt processing
                End
            Else
                ' No errors have occurred continue processing
                Select Case moOperatingMode
                    Case eAutoMode.Invalid
                        ' Default to the window being visible
                        Me.WindowState = FormWindowState.Normal
                End Select
            End If

            ' Each Set button clicked during loading copies an uninstall string into its box, so
            ' after this call the boxes hold whatever was found for each component.
            Call LoadTheInstalledApplications()

            Call LogEvent("frmMain_FormLoad() complete")

            Call CheckForAutoProcessing()
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("frmMain_FormLoad() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the uninstall string of the selected list entry into the v3 box; on a failed lookup
    ''' the box receives the error text instead of a path.
    ''' </summary>
    Private Sub cmdSetv3_Click(sender As Object, e As EventArgs) Handles cmdSetv3.Click
        Try
            Dim oAppInfo As AppInfo = moInstalledApplicationCollection.Item(listboxInstalledApplications.Text)
            txtV3Installer.Text = oAppInfo.UnInstallPath
            Call LogEvent("cmdSetv3_Click() clicked." & vbTab & "Value = " & txtV3Installer.Text)
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("cmdSetv3_Click() -- Error: " & ex.Message)
            txtV3Installer.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as cmdSetv3_Click, writing into the Office add-in box that becomes the fourth v3
    ''' worker parameter.
    ''' </summary>
    Private Sub cmdSetV3Office2013Addins_Click(sender As Object, e As EventArgs) Handles cmdSetV3Office2013Addins.Click
        Try
            Dim oAppInfo As AppInfo = moInstalledApplicationCollection.Item(listboxInstalledApplications.Text)
            txtV3Office2013Addins.Text = oAppInfo.UnInstallPath
            Call LogEvent("cmdSetV3Office2013Addins_Click() clicked." & vbTab & "Value = " & txtV3Office2013Addins.Text)
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("cmdSetV3Office2013Addins_Click() -- Error: " & ex.Message)
            txtV3Office2013Addins.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup, writing into the printer box; bwV3_DoWork only logs this value and does not run
    ''' it.
    ''' </summary>
    Private Sub cmdSetv3Printer_Click(sender As Object, e As EventArgs) Handles cmdSetv3Printer.Click
        Try
            Dim oAppInfo As AppInfo = moInstalledApplicationCollection.Item(listboxInstalledApplications.Text)
            txtPDFPrinter.Text = oAppInfo.UnInstallPath
            Call LogEvent("cmdSetv3Printer_Click() clicked." & vbTab & "Value = " & txtPDFPrinter.Text)
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("cmdSetv3Printer_Click() -- Error: " & ex.Message)
            txtPDFPrinter.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup, writing into the Tracker viewer box, which bwV3_DoWork runs directly as an
    ''' executable.
    ''' </summary>
    Private Sub cmdSetv3TrackerViewer_Click(sender As Object, e As EventArgs) Handles cmdSetv3TrackerViewer.Click
        Try
            Dim oAppInfo As AppInfo = moInstalledApplicationCollection.Item(listboxInstalledApplications.Text)
            txtTrackerViewer.Text = oAppInfo.UnInstallPath
            Call LogEvent("cmdSetv3TrackerViewer_Click() clicked." & vbTab & "Value = " & txtTrackerViewer.Text)
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("cmdSetv3TrackerViewer_Click() -- Error: " & ex.Message)
            txtTrackerViewer.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup, writing into the v4 box that bwV4_DoWork rewrites into a repair command.
    ''' </summary>
    Private Sub cmdSetv4_Click(sender As Object, e As EventArgs) Handles cmdSetv4.Click
        Try
            Dim oAppInfo As AppInfo = moInstalledApplicationCollection.Item(listboxInstalledApplications.Text)
            txtV4Installer.Text = oAppInfo.UnInstallPath
            Call LogEvent("cmdSetv4_Click() clicked." & vbTab & "Value = " & txtV4Installer.Text)
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("cmdSetv4_Click() -- Error: " & ex.Message)
            txtV4Installer.Text = "Error: " & ex.Message
        End Try
    End Sub

    Private Sub cmdCleanup_Click(sender As Object, e As EventArgs) Handles cmdCleanup.Click
        Call PerformCleanup()
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread; the argument must be the four-element array built in
    ''' PerformCleanup or CheckForAutoProcessing, in that order. The steps run strictly one after
    ''' another, each external process waited on, and the first exception skips every remaining step
    ''' and reports progress 5.
    ''' </summary>
    Private Sub bwV3_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwV3.DoWork
        Dim parameters As String() = DirectCast(e.Argument, String())

        Dim sV3Path As String = parameters(0)
        Dim sPDFPrinterPath As String = parameters(1)
        Dim sTrackerViewerPath As String = parameters(2)
        Dim sV3Office2013AddinsPath As String = parameters(3)

        Try
            ' 1st Step
            Dim objProcess As New Process()
            bwV3.ReportProgress(1)
            Call LogEvent("bwV3_DoWork() -- Attempting to remove Suite v3 (" & sV3Path & ")")
            ' The uninstall string is split at its first space into program and arguments; for
            ' example "MsiExec.exe /X{id}" becomes "MsiExec.exe /X{id} /passive", giving FileName
            ' "MsiExec.exe" and Arguments " /X{id} /passive".
            sV3Path = sV3Path & " " & "/passive"
            With objProcess
                .StartInfo.FileName = sV3Path.Split(" ")(0)
                ' Replace swaps every occurrence of the first token for a space, not just the
                ' leading one, and the leftover leading space is harmless in the argument string.
                .StartInfo.Arguments = sV3Path.Replace(sV3Path.Split(" ")(0), " ")
                .Start()
                ' WaitForExit blocks only this worker thread, so the next step never overlaps a
                ' running uninstaller.
                .WaitForExit()
                .Close()
            End With
            Call LogEvent("bwV3_DoWork() -- Removed Suite v3")

            ' 2nd step
            objProcess = Nothing
            objProcess = New Process()
            bwV3.ReportProgress(2)
            ' The printer path from the box is only logged; removal goes through PrinterManagement
            ' using fixed device and registry names, so this step runs even when no printer entry
            ' was found.
            Call LogEvent("bwV3_DoWork() -- Attempting to remove Suite v3-Printer (" & sPDFPrinterPath & ")")
            ' This cleanup was originally done in the 4-printer-cleanup installer, this was incorrect
            Dim oPrinterManagement As New PrinterManagement
            oPrinterManagement.RemovePrinterDevice("LandeDex PDF Printer")
            oPrinterManagement.RemovePrinterRegistryKeys("PDF Writer")
            oPrinterManagement = Nothing
            Call LogEvent("bwV3_DoWork() -- Removed Suite v3-Printer")

            ' 4th Step
            ' The Office Addins installer no longer removes its registry keys by name, because the keys
            ' include the build numbers. This logic will cleanup the leftovers
            Dim oV3Office2013Addins As New ProgramsAndFeatures
            ' Runs whatever the inputs are and reports no progress value of its own, so the status
            ' window shows no line for it.
            oV3Office2013Addins.RemoveV3OfficeAddinsRegistryKeys()
            Call LogEvent("bwV3_DoWork() -- Attempt to remove Office Addins registry keys complete")

            ' 3rd Step
            objProcess = Nothing
            ' Check if the Tracker viewer is installed, if so remove. If not, skip
            If sTrackerViewerPath <> "" Then
                ' An empty Tracker viewer box means no matching program was found during loading,
                ' so this step is skipped; otherwise the whole box text is used as the executable
                ' with fixed silent switches.
                objProcess = New Process()
                bwV3.ReportProgress(3)
                Call LogEvent("bwV3_DoWork() -- Attempting to remove Suite v3-Tracker Viewer (" & sTrackerViewerPath & ")")

                With objProcess
                    .StartInfo.FileName = sTrackerViewerPath
                    .StartInfo.Arguments = "/silent /norestart"
                    .Start()
                    .WaitForExit()
                    .Close()
                End With

                Call LogEvent("bwV3_DoWork() -- Removed Suite v3-Tracker Viewer")
            End If

            '5th cleanup Version 3 Office 2013 Addins
            objProcess = Nothing
            ' Check if an Office 3 Addin is installed, if so remove. If not, skip
            If sV3Office2013AddinsPath <> "" Then
                objProcess = New Process()
                bwV3.ReportProgress(4)
                Call LogEvent("bwV3_DoWork() -- Attempting to remove Office Addin v3 (" & sV3Office2013AddinsPath & ")")
                ' Switches an install command into an uninstall one; for example "MsiExec.exe
                ' /I{id}" becomes "MsiExec.exe /x{id} /passive". Replace is case-sensitive, so a
                ' lowercase "/i" is left unchanged.
                sV3Office2013AddinsPath = sV3Office2013AddinsPath.Replace("/I", "/x") & " " & "/passive"
                With objProcess
                    .StartInfo.FileName = sV3Office2013AddinsPath.Split(" ")(0)
                    .StartInfo.Arguments = sV3Office2013AddinsPath.Replace(sV3Office2013AddinsPath.Split(" ")(0), " ")
                    .Start()
                    .WaitForExit()
                    .Close()
                End With
                Call LogEvent("bwV3_DoWork() -- Removed Office Addin v3")
                objProcess = Nothing
            End If

        Catch ex As Exception
            ' Progress 5 is delivered to the UI thread, where it adds the manual-removal message
            ' to the status window.
            moErrorOccurred = True
            Call LogEvent("bwV3_DoWork() -- Error: " & ex.Message)
            bwV3.ReportProgress(5)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so it may update the default frmStatus instance directly; the values
    ''' 1 to 5 match the ReportProgress calls in bwV3_DoWork and are step codes rather than
    ''' percentages.
    ''' </summary>
    Private Sub bwV3_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bwV3.ProgressChanged
        Try
            Select Case e.ProgressPercentage
            Case Is = 1
                frmStatus.txtStatus.Text &= vbCrLf & "LandeDex Suite v3 is currently being removed."
            Case Is = 2
                frmStatus.txtStatus.Text &= vbCrLf & "PDF Writer is currently being removed."
            Case Is = 3
                frmStatus.txtStatus.Text &= vbCrLf & "PDF-Xchange PDF viewer is currently being removed."
            Case Is = 4
                frmStatus.txtStatus.Text &= vbCrLf & "LandeDex Office Addin v3 is currently being removed."
            Case Is = 5
                frmStatus.txtStatus.Text &= vbCrLf & "An error occurred removing v3, please perform manually."
            End Select
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("bwV3_ProgressChanged() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only writes to the log; unlike the v4 handler it does not stop the progress bar or start the
    ''' timer.
    ''' </summary>
    Private Sub bwV3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwV3.RunWorkerCompleted
        If moErrorOccurred Then
            ' Results are written to the log so that no user needs to be present
            Call LogEvent("bwV3_RunWorkerCompleted() -- Errors were raised during the process of removal and repairing")
        Else
            ' All good,
            ' Results are written to the log so that no user needs to be present
            Call LogEvent("bwV3_RunWorkerCompleted() -- Suite v3 and components are removed")
        End If
    End Sub

    ''' <summary>
    ''' Expects a one-element array holding the v4 uninstall string, rewritten into a repair command
    ''' before running.
    ''' </summary>
    Private Sub bwV4_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwV4.DoWork
        Dim parameters As String() = DirectCast(e.Argument, String())

        Dim sV4Path As String = parameters(0)

        Try
            Dim objProcess As New Process()

            bwV4.ReportProgress(1)

            Call LogEvent("bwV4_DoWork() -- Attempting to repair Suite v4 (" & sV4Path & ")")
            ' For example "MsiExec.exe /I{id}" becomes "MsiExec.exe /fa {id} /passive", giving
            ' FileName "MsiExec.exe" and Arguments " /fa {id} /passive". A string without "/I"
            ' runs as found, with only /passive added.
            sV4Path = sV4Path.Replace("/I", "/fa ") & " " & "/passive"
            Call LogEvent("bwV4_DoWork() -- Attempting to repair Suite v4 Full Repair switch changed (" & sV4Path & ")")
            With objProcess
                .StartInfo.FileName = sV4Path.Split(" ")(0)
                .StartInfo.Arguments = sV4Path.Replace(sV4Path.Split(" ")(0), " ")
                .Start()
                .WaitForExit()
                .Close()
            End With
            Call LogEvent("bwV4_DoWork() -- Repaired Suite v4")

            objProcess = Nothing
        Catch ex As Exception
            moErrorOccurred = True
            ' The logged path is the rewritten one, so the log shows the exact command that
            ' failed.
            Call LogEvent("bwV4_DoWork() -- Error: " & ex.Message & " : " & sV4Path)
            bwV4.ReportProgress(2)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread; 1 announces the repair, and 2 is sent only from the error path of
    ''' bwV4_DoWork.
    ''' </summary>
    Private Sub bwV4_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bwV4.ProgressChanged
        Try
            Select Case e.ProgressPercentage
            Case Is = 1
                frmStatus.txtStatus.Text &= vbCrLf & "LandeDex Suite v4 is currently being repaired."
            Case Is = 2
                frmStatus.txtStatus.Text &= vbCrLf & "An error occurred repairing the v4 installation, please perform manually."
                bwV4.Dispose()
            End Select
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("bwV4_ProgressChanged() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This is the only place the progress bar is finished and the timer started, so a run that
    ''' never starts the v4 worker relies on its caller to close the windows.
    ''' </summary>
    Private Sub bwV4_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwV4.RunWorkerCompleted
        pbProgress.Style = ProgressBarStyle.Continuous
        pbProgress.Value = 100

        frmStatus.txtStatus.Text &= vbCrLf & "Tasks completed."

        ' Because PerformCleanup resets the flag before starting this worker, this branch reflects
        ' v4 errors only; v3 errors were already logged by bwV3_RunWorkerCompleted.
        If moErrorOccurred = True Then
            ' Results are written to the log so that no user needs to be present
            Call LogEvent("bwV4_RunWorkerCompleted() -- Errors were raised during the process of removal and repairing")
        Else
            ' All good,
            ' Results are written to the log so that no user needs to be present
            Call LogEvent("bwV4_RunWorkerCompleted() -- Suite v4 has been repaired")
        End If
        ' The delay before Tick comes from the timer's designer settings; it gives the final
        ' status text time to be seen before the windows close.
        Timer.Enabled = True
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        ' Close the status window
        frmStatus.Close()
        ' Terminate
        Me.Dispose()
    End Sub

#Region "Private Methods"
    ''' <summary>
    ''' Used by the Cleanup button and by AutoAll. Each wait loop must pump messages: IsBusy stays
    ''' true until the worker's completion callback has run on this UI thread, so a loop without
    ''' DoEvents would never end and progress updates would never appear.
    ''' </summary>
    Private Sub PerformCleanup()

        Try
            Me.pbProgress.Style = ProgressBarStyle.Marquee
            ' Show the status window
            frmStatus.Show(Me)

            ' New String(3) has an upper bound of 3, so it holds four items; the order must match
            ' the indices read in bwV3_DoWork.
            Dim parametersV3 As String() = New String(3) {txtV3Installer.Text, txtPDFPrinter.Text, txtTrackerViewer.Text,
                                                          txtV3Office2013Addins.Text}
            ' The sub tasks are awaited with DoEvents to avoid cross threading calls
            Call LogEvent("PerformCleanup() - v3 removal")
            bwV3.RunWorkerAsync(parametersV3)
            While bwV3.IsBusy()
                Application.DoEvents()
            End While

            Dim parametersV4 As String() = New String(0) {txtV4Installer.Text}
            Call LogEvent("PerformCleanup() - v4 repair")
            ' The reset happens after bwV3_RunWorkerCompleted has already logged its result, so
            ' the v3 outcome is kept in the log while the flag starts clean for v4.
            moErrorOccurred = False

            bwV4.RunWorkerAsync(parametersV4)
            While bwV4.IsBusy()
                Application.DoEvents()
            End While


            ' Remove the LandeDex folder completely
            Call DeleteProgramFilesLandeDexFolder("landedex")
            ' Remove the "LandeDex Suite 3" folder from the user profiles
            Call CleanUpUserProfiles()

        Catch ex As Exception
            ' Errors caught here are only logged and do not set moErrorOccurred.
            Call LogEvent("PerformCleanup() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Called once at the end of Load, after the path boxes are filled. Each automatic mode shows
    ''' the status window, waits for its work, adds a final message, then closes the status window
    ''' and disposes this form regardless of the result.
    ''' </summary>
    Private Sub CheckForAutoProcessing()
        Try
            Dim sAutoMessage As String = ""

            Select Case moOperatingMode
                ' PerformCleanup shows the status window itself, and the v4 completion inside it
                ' also starts the timer before this branch disposes the form.
                Case eAutoMode.AutoAll
                    Call LogEvent("CheckForAutoProcessing() - AutoAll process starting")
                    Call PerformCleanup()
                    sAutoMessage = "Attempt to automatically remove Version 3 and repair Version 4 has completed"
                    Call LogEvent("CheckForAutoProcessing() - " & sAutoMessage)
                    frmStatus.txtStatus.Text &= vbCrLf & sAutoMessage
                    ' Close this window regardless of the result of the processing
                    ' Close the status window (if opened and active)
                    frmStatus.Close()
                    frmStatus.Dispose()
                    ' Close this window whatever the result
                    Me.Dispose()
                ' Runs the v3 worker and the folder cleanup without the v4 worker; because the
                ' timer is never started on this path, the explicit close and dispose below are
                ' what end the run.
                Case eAutoMode.AutoV3Cleanup
                    ' Show the status window
                    frmStatus.Show(Me)
                    Call LogEvent("CheckForAutoProcessing() - AutoV3Cleanup process starting")
                    Dim parametersV3 As String() = New String(3) {txtV3Installer.Text, txtPDFPrinter.Text, txtTrackerViewer.Text,
                                                                  txtV3Office2013Addins.Text}
                    bwV3.RunWorkerAsync(parametersV3)
                    ' Wait until we are complete before we launch the next Worker thread
                    While bwV3.IsBusy()
                        Application.DoEvents()
                    End While

                    ' Remove the LandeDex folder completely
                    Call DeleteProgramFilesLandeDexFolder("landedex")
                    ' Remove the "LandeDex Suite 3" folder from the user profiles
                    Call CleanUpUserProfiles()

                    sAutoMessage = "Attempt to automatically remove Version 3 has completed"
                    Call LogEvent("CheckForAutoProcessing() - " & sAutoMessage)
                    frmStatus.txtStatus.Text &= vbCrLf & sAutoMessage
                    ' Close this window regardless of the result of the processing
                    ' Close the status window (if opened and active)
                    frmStatus.Close()
                    frmStatus.Dispose()
                    ' Close this window whatever the result
                    Me.Dispose()
                ' Runs only the v4 repair, with no folder or profile cleanup.
                Case eAutoMode.AutoV4Repair
                    ' Show the status window
                    frmStatus.Show(Me)
                    Call LogEvent("CheckForAutoProcessing() - AutoV4Repair process starting")
                    Dim parametersV4 As String() = New String(0) {txtV4Installer.Text}
                    bwV4.RunWorkerAsync(parametersV4)
                    ' Wait until we are complete
                    While bwV4.IsBusy()
                        Application.DoEvents()
                    End While

                    sAutoMessage = "Attempt to automatically repair Version 4 has completed"
                    Call LogEvent("CheckForAutoProcessing() - " & sAutoMessage)
                    frmStatus.txtStatus.Text &= vbCrLf & sAutoMessage
                    ' Close this window regardless of the result of the processing
                    ' Close the status window (if opened and active)
                    frmStatus.Close()
                    frmStatus.Dispose()
                    ' Close this window whatever the result
                    Me.Dispose()
            End Select

        Catch ex As Exception
            Call LogEvent("CheckForAutoProcessing() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each installed program, this adds its display name to the list and checks the name,
    ''' case-insensitively, for known substrings. On a match it selects that entry and clicks the
    ''' matching Set button, which copies the uninstall string into a box. When several programs
    ''' match the same box, the one enumerated last wins. Exceptions are swallowed without logging
    ''' and without setting the error flag.
    ''' </summary>
    Private Sub LoadTheInstalledApplications()
        Try
            Dim lIndex As Integer
            Call LogEvent("")

            Dim oPAF As New ProgramsAndFeatures
            moInstalledApplicationCollection = oPAF.InstalledApplications
            listboxInstalledApplications.Items.Clear()

            For Each applicationData As KeyValuePair(Of String, AppInfo) In moInstalledApplicationCollection
                ' IIf falls back to the dictionary key when Name is Nothing; Add returns the new
                ' item's index, which is then used for selection.
                lIndex = listboxInstalledApplications.Items.Add(IIf(IsNothing(applicationData.Value.Name), applicationData.Key, applicationData.Value.Name))
                ' Automatically set the v3 installer path when found
                If applicationData.Value.Name.ToLower.Contains("landedex suite v3") Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    ' PerformClick runs the handler synchronously and that handler reads the list
                    ' box text, so SelectedIndex must be set first.
                    cmdSetv3.PerformClick()
                End If

                If applicationData.Value.Name.ToLower.Contains("landedex office addin 3") Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    cmdSetV3Office2013Addins.PerformClick()
                End If

                ' Automatically set the v3 printer path when found
                If applicationData.Value.Name.ToLower.Contains("PDF Writer".ToLower) Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    cmdSetv3Printer.PerformClick()
                End If

                ' Automatically set the v3 Tracker viewer path when found
                If applicationData.Value.Name.ToLower.Contains("PDF-Xchange PDF viewer".ToLower) Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    cmdSetv3TrackerViewer.PerformClick()
                End If

                ' A second name pattern also feeds the Tracker viewer box, so either of the two
                ' matching entries can supply that path.
                If applicationData.Value.Name.ToLower.Contains("{F6349E2D-3BB4-4E04-ACC9-FCC6B1A25D27}_is1".ToLower) Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    cmdSetv3TrackerViewer.PerformClick()
                End If

                ' Automatically set the v4 installer path when found installed
                If applicationData.Value.Name.ToLower.Contains("LandeDex 4".ToLower) Then
                    ' Select the current item
                    listboxInstalledApplications.SelectedIndex = lIndex
                    cmdSetv4.PerformClick()
                End If
            Next

            oPAF = Nothing
            Call LogEvent("")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Argument 0 is the executable path, so a count of 2 means exactly one user argument. An
    ''' unknown word, or no argument at all, leaves iMode at Invalid.
    ''' </summary>
    Private Function ValidateArguments(sArguments() As String) As eAutoMode
        Dim iMode As Integer = eAutoMode.Invalid
        Dim sMode As String

        Try
            ' The word is lowercased before matching, so "AutoAll" and "AUTOALL" both select
            ' AutoAll.
            If sArguments.Count = 2 Then
                sMode = sArguments(1).ToLower
                Select Case sMode
                    Case "autoall"
                        Call LogEvent("ValidateArguments() -- Operating mode has been set to 'AutoAll'")
                        iMode = eAutoMode.AutoAll
                    Case "autov3cleanup"
                        Call LogEvent("ValidateArguments() -- Operating mode has been set to 'AutoV3Cleanup'")
                        iMode = eAutoMode.AutoV3Cleanup
                    Case "autov4repair"
                        Call LogEvent("ValidateArguments() -- Operating mode has been set to 'AutoV4Repair'")
                        iMode = eAutoMode.AutoV4Repair
                    Case Else
                        Call LogEvent("ValidateArguments() -- Error: Unknown argument '" & sArguments(1) & "'")
                End Select
            ElseIf sArguments.Count > 2 Then
                iMode = eAutoMode.Invalid
                Call LogEvent("ValidateArguments() -- Error: There are too many arguments, only 1 is allowed")
            ElseIf sArguments.Count < 1 Then
                iMode = eAutoMode.Invalid
                Call LogEvent("ValidateArguments() -- Error: There are too few arguments, only 1 is allowed")
            End If
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("ValidateArguments() -- Error: " & ex.Message)
        End Try

        ' iMode is an Integer holding an enum value, converted back to eAutoMode on return; if an
        ' exception occurs it is still Invalid.
        Return iMode
    End Function

    ''' <summary>
    ''' Builds a per-user path template from the current user's Programs folder, then applies it to
    ''' every profile name. For example, with a profile folder "C:\Users\Admin", the folder
    ''' "C:\Users\Admin\AppData\Roaming\Microsoft\Windows\Start Menu\Programs" becomes a template
    ''' with "&lt;user&gt;" in place of "Admin", and profile "Guest" then yields
    ''' "...\Users\Guest\...\Programs\LandeDex Suite 3".
    ''' </summary>
    Private Sub CleanUpUserProfiles()
        Try
            Static sUSER As String = "<user>"

            '== List of user profiles on the local computer
            Dim opUsers As ICollection(Of String) = GetUserProfiles()

            If opUsers.Count > 0 Then
                ' Get the current users profile
                Dim sProgramsFolder As String
                Dim oProfileFolder As DirectoryInfo
                Dim sProfileName As String
                sProgramsFolder = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                oProfileFolder = New DirectoryInfo(sProgramsFolder)
                sProfileName = oProfileFolder.Name
                sProgramsFolder = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
                ' Replace swaps every occurrence of the profile folder name anywhere in the path,
                ' not just the profile segment.
                sProgramsFolder = sProgramsFolder.Replace(sProfileName, sUSER)
                ' Loop through each profile
                For Each sUserName As String In opUsers
                    ' Profiles whose folders do not follow this layout, such as service profiles,
                    ' produce a path that does not exist and are logged as not needing cleaning.
                    Dim sUserPath As String = sProgramsFolder.Replace(sUSER, sUserName)
                    Dim userDirectoryInfo As New DirectoryInfo(sUserPath & "\LandeDex Suite 3")

                    '== Remove branding folder if it exists
                    If userDirectoryInfo.Exists Then
                        ' The recursive delete removes the folder together with all of its
                        ' contents.
                        System.IO.Directory.Delete(userDirectoryInfo.ToString, True)
                        Call LogEvent("CleanUpUserProfiles() -- Profile: '" & sUserName & "' was cleaned.")
                    Else
                        Call LogEvent("CleanUpUserProfiles() -- Profile: '" & sUserName & "' did not need cleaning.")
                    End If
                Next
            End If

            ' Logged whenever the loop finishes, including when no profiles were found.
            Call LogEvent("CleanUpUserProfiles() -- 'LandeDex Suite 3' removed from user profiles")

        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("CleanUpUserProfiles() -- Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every subkey of the ProfileList registry key and keeps the last path segment of
    ''' ProfileImagePath. Because the value is not expanded, "%SystemDrive%\Users\Admin" still
    ''' yields "Admin". Always returns a list, which may be partial or empty after an error.
    ''' </summary>
    Private Function GetUserProfiles() As ICollection(Of String)
        Dim opUsers As ICollection(Of String) = Nothing

        '== List of user profiles on the local computer
        opUsers = New List(Of String)

        Try
            '== "ProfileImagePath" in the registry is not expanded and gives us the name of the user profile
            Using regProfiles As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList")

                ' If the ProfileList key cannot be opened, regProfiles is Nothing and the
                ' resulting exception is caught below, giving an empty list.
                For Each profile As String In regProfiles.GetSubKeyNames()
                    Dim regProfile As Microsoft.Win32.RegistryKey = regProfiles.OpenSubKey(profile)
                    Try
                        Dim sProfilePath As String = DirectCast(regProfile.GetValue("ProfileImagePath"), String)
                        Dim sProfile As String = System.IO.Path.GetFileName(sProfilePath)

                        '== Add user profile
                        opUsers.Add(sProfile)
                    Finally
                        ' Each subkey is disposed even when reading it throws; that exception
                        ' still reaches the outer Catch and ends the loop, leaving only the
                        ' profiles gathered so far.
                        If regProfile IsNot Nothing Then regProfile.Dispose()
                    End Try
                Next
            End Using
        Catch ex As Exception
            moErrorOccurred = True
            Call LogEvent("GetUserProfiles() -- Error: " & ex.Message)
        End Try

        Return opUsers
    End Function
#End Region
End Class
