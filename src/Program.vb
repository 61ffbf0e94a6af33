Module Program

    <STAThread()>
    Sub Main()
        Application.EnableVisualStyles()
        Dim oMainForm As New frmMain
        Try
            Application.Run(oMainForm)
        Catch ex As ObjectDisposedException When oMainForm.IsDisposed
            ' The auto modes dispose the main form inside its Load event once their work is logged
        End Try
    End Sub

End Module
