''' <summary>
''' One Programs and Features entry: its display name and its uninstall command as stored.
''' </summary>
Public Class AppInfo
    Public Property Name As String
    Public Property UnInstallPath As String
End Class
