''' <summary>
''' Reads and cleans the Programs and Features entries of the local machine.
''' </summary>
Public Class ProgramsAndFeatures

    Private Shared ReadOnly masUninstallKeys() As String = {
        "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall",
        "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall"}

    ''' <summary>
    ''' The entries by name: the DisplayName, or the subkey's name where it has none. An entry
    ''' whose name is already listed is skipped.
    ''' </summary>
    Public Function InstalledApplications() As Dictionary(Of String, AppInfo)
        Dim oApplications As New Dictionary(Of String, AppInfo)

        For Each sUninstallKey As String In masUninstallKeys
            Using regUninstall As RegistryKey = Registry.LocalMachine.OpenSubKey(sUninstallKey)
                If regUninstall Is Nothing Then Continue For

                For Each sSubKeyName As String In regUninstall.GetSubKeyNames()
                    Using regApplication As RegistryKey = regUninstall.OpenSubKey(sSubKeyName)
                        Dim oAppInfo As New AppInfo With {
                            .Name = CStr(regApplication.GetValue("DisplayName", sSubKeyName)),
                            .UnInstallPath = CStr(regApplication.GetValue("UninstallString"))}
                        If Not oApplications.ContainsKey(oAppInfo.Name) Then oApplications.Add(oAppInfo.Name, oAppInfo)
                    End Using
                Next
            End Using
        Next

        Return oApplications
    End Function

    ''' <summary>
    ''' Deletes every entry whose DisplayName contains "LandeDex Office Addin 3", in any case.
    ''' </summary>
    Public Sub RemoveV3OfficeAddinsRegistryKeys()
        For Each sUninstallKey As String In masUninstallKeys
            Using regUninstall As RegistryKey = Registry.LocalMachine.OpenSubKey(sUninstallKey, True)
                If regUninstall Is Nothing Then Continue For

                For Each sSubKeyName As String In regUninstall.GetSubKeyNames()
                    Dim sDisplayName As String
                    Using regApplication As RegistryKey = regUninstall.OpenSubKey(sSubKeyName)
                        sDisplayName = CStr(regApplication.GetValue("DisplayName", ""))
                    End Using
                    If sDisplayName.ToLower.Contains("landedex office addin 3") Then
                        regUninstall.DeleteSubKeyTree(sSubKeyName)
                        Call LogEvent("RemoveV3OfficeAddinsRegistryKeys() -- Removed " & sUninstallKey & "\" & sSubKeyName & " (" & sDisplayName & ")")
                    End If
                Next
            End Using
        Next
    End Sub

End Class
