' Tests share one registry store, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The test machine: a temporary registry store (MONO_REGISTRY_PATH), a Program Files folder with a
''' landedex folder, and the stand-ins of stubs/ on PATH recording into Root.
''' </summary>
Public Module Machine

    Public Const UninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"
    Public Const Wow6432UninstallKey As String = "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\"
    Public Const PrintKey As String = "SYSTEM\CurrentControlSet\Control\Print\"
    Public Const ViewerKeyName As String = "{F6349E2D-3BB4-4E04-ACC9-FCC6B1A25D27}_is1"

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "landedex-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly ProgramFiles As String = Path.Combine(Root, "ProgramFiles")
    Private ReadOnly msStubs As String = FindStubs()
    Public ReadOnly ViewerUninstaller As String = Path.Combine(msStubs, "unins000.exe")
    Private ReadOnly msRegistryStore As String = Path.Combine(Root, "registry")

    Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", msRegistryStore)
        Environment.SetEnvironmentVariable("TMPDIR", Root)
        Environment.SetEnvironmentVariable("ProgramFiles", ProgramFiles)
        Environment.SetEnvironmentVariable("PATH", msStubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Private Function FindStubs() As String
        Dim oFolder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(oFolder.FullName, "stubs"))
            oFolder = oFolder.Parent
        Loop
        Return Path.Combine(oFolder.FullName, "stubs")
    End Function

    ''' <summary>
    ''' A machine with v3 and its parts, v4, another program, the v3 printer and its keys, and a
    ''' landedex folder; the log and the stand-ins' records start empty.
    ''' </summary>
    Public Sub PrepareMachine(Optional bWithV4 As Boolean = True)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
        Registry.LocalMachine.DeleteSubKeyTree("SYSTEM", False)
        AddEntry(UninstallKey & "{A3}", "LandeDex Suite v3", "MsiExec.exe /X{A3}")
        AddEntry(Wow6432UninstallKey & "{B3}", "PDF Writer 3", "MsiExec.exe /X{B3}")
        AddEntry(UninstallKey & ViewerKeyName, Nothing, ViewerUninstaller)
        AddEntry(UninstallKey & "{C3}", "LandeDex Office Addin 3 (build 1234)", "MsiExec.exe /I{C3}")
        If bWithV4 Then AddEntry(UninstallKey & "{D4}", "LandeDex 4", "MsiExec.exe /I{D4}")
        AddEntry(UninstallKey & "Other", "Some Other Program", "other.exe")
        For Each sKey As String In {"Printers\LandeDex PDF Printer", "Printers\Other Printer", "Monitors\PDF Writer Monitor",
                                    "Environments\Windows x64\Drivers\Version-3\PDF Writer Driver",
                                    "Environments\Windows x64\Drivers\Version-3\Other Driver"}
            Registry.LocalMachine.CreateSubKey(PrintKey & sKey).Close()
        Next
        Directory.CreateDirectory(Path.Combine(ProgramFiles, "landedex", "bin"))
        File.Delete(LogFile())
        File.Delete(Path.Combine(Root, "stubs.log"))
    End Sub

    Public Sub AddEntry(sKey As String, sDisplayName As String, sUninstallString As String)
        Using regEntry As RegistryKey = Registry.LocalMachine.CreateSubKey(sKey)
            If sDisplayName IsNot Nothing Then regEntry.SetValue("DisplayName", sDisplayName)
            regEntry.SetValue("UninstallString", sUninstallString)
        End Using
    End Sub

    Public Function KeyExists(sKey As String) As Boolean
        Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(sKey)
            Return regKey IsNot Nothing
        End Using
    End Function

    ''' <summary>The log of this test process.</summary>
    Public Function LogFile() As String
        Return Path.Combine(Path.GetTempPath(), "LandeDexSuitev3RemovalTool.log")
    End Function

    ''' <summary>The command lines the stand-ins were given, in the folder the run's TMPDIR names.</summary>
    Public Function Records(sFolder As String) As String()
        Dim sFile As String = Path.Combine(sFolder, "stubs.log")
        Return If(File.Exists(sFile), File.ReadAllLines(sFile), {})
    End Function

    ''' <summary>
    ''' Starts the built program under Mono, as a user would, on its own copy of the prepared
    ''' machine. Ended is False where it was still open after iSeconds.
    ''' </summary>
    Public Function RunProgram(sArguments As String, Optional iSeconds As Integer = 60) As (Ended As Boolean, ExitCode As Integer, Log As String, Records As String())
        Dim sRun As String = Path.Combine(Root, Guid.NewGuid().ToString("N"))
        FileIO.FileSystem.CopyDirectory(msRegistryStore, Path.Combine(sRun, "registry"))
        FileIO.FileSystem.CopyDirectory(ProgramFiles, Path.Combine(sRun, "ProgramFiles"))
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LandeDexSuitev3RemovalTool.exe") & """ " & sArguments) With {.UseShellExecute = False}
        oStart.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(sRun, "registry")
        oStart.EnvironmentVariables("TMPDIR") = sRun
        oStart.EnvironmentVariables("ProgramFiles") = Path.Combine(sRun, "ProgramFiles")
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Using oProcess As Process = Process.Start(oStart)
            Dim bEnded As Boolean = oProcess.WaitForExit(iSeconds * 1000)
            If Not bEnded Then oProcess.Kill()
            oProcess.WaitForExit()
            Return (bEnded, oProcess.ExitCode, File.ReadAllText(Path.Combine(sRun, "LandeDexSuitev3RemovalTool.log")), Records(sRun))
        End Using
    End Function

End Module
