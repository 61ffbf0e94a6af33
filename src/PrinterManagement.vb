''' <summary>
''' Removes a printer and its driver and monitor entries from the print spooler's registry keys.
''' </summary>
Public Class PrinterManagement

    Private Const PrintKey As String = "SYSTEM\CurrentControlSet\Control\Print"

    ''' <summary>
    ''' Deletes the printer's own key. A printer that isn't there is no error.
    ''' </summary>
    Public Sub RemovePrinterDevice(sPrinterName As String)
        Using regPrinters As RegistryKey = Registry.LocalMachine.OpenSubKey(PrintKey & "\Printers", True)
            If regPrinters Is Nothing OrElse Not regPrinters.GetSubKeyNames().Contains(sPrinterName, StringComparer.OrdinalIgnoreCase) Then
                Call LogEvent("RemovePrinterDevice() -- Printer not found: " & sPrinterName)
            Else
                regPrinters.DeleteSubKeyTree(sPrinterName)
                Call LogEvent("RemovePrinterDevice() -- Removed printer: " & sPrinterName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Deletes every monitor and driver key whose name contains sName, in any case.
    ''' </summary>
    Public Sub RemovePrinterRegistryKeys(sName As String)
        Call RemoveMatchingSubKeys(PrintKey & "\Monitors", sName)

        Using regEnvironments As RegistryKey = Registry.LocalMachine.OpenSubKey(PrintKey & "\Environments")
            If regEnvironments Is Nothing Then Return

            For Each sEnvironment As String In regEnvironments.GetSubKeyNames()
                Dim sDriversKey As String = PrintKey & "\Environments\" & sEnvironment & "\Drivers"
                Using regDrivers As RegistryKey = Registry.LocalMachine.OpenSubKey(sDriversKey)
                    If regDrivers Is Nothing Then Continue For

                    For Each sVersion As String In regDrivers.GetSubKeyNames()
                        Call RemoveMatchingSubKeys(sDriversKey & "\" & sVersion, sName)
                    Next
                End Using
            Next
        End Using
    End Sub

    Private Sub RemoveMatchingSubKeys(sKey As String, sName As String)
        Using regParent As RegistryKey = Registry.LocalMachine.OpenSubKey(sKey, True)
            If regParent Is Nothing Then Return

            For Each sSubKeyName As String In regParent.GetSubKeyNames()
                If sSubKeyName.ToLower.Contains(sName.ToLower) Then
                    regParent.DeleteSubKeyTree(sSubKeyName)
                    Call LogEvent("RemovePrinterRegistryKeys() -- Removed " & sKey & "\" & sSubKeyName)
                End If
            Next
        End Using
    End Sub

End Class
