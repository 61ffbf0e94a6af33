<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.listboxInstalledApplications = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtV3Installer = New System.Windows.Forms.TextBox()
        Me.txtV4Installer = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdSetv3 = New System.Windows.Forms.Button()
        Me.cmdSetv4 = New System.Windows.Forms.Button()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.cmdCleanup = New System.Windows.Forms.Button()
        Me.bwV3 = New System.ComponentModel.BackgroundWorker()
        Me.bwV4 = New System.ComponentModel.BackgroundWorker()
        Me.cmdSetv3Printer = New System.Windows.Forms.Button()
        Me.txtPDFPrinter = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSetv3TrackerViewer = New System.Windows.Forms.Button()
        Me.txtTrackerViewer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.cmdSetV3Office2013Addins = New System.Windows.Forms.Button()
        Me.txtV3Office2013Addins = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Installed Applications"
        '
        'listboxInstalledApplications
        '
        Me.listboxInstalledApplications.FormattingEnabled = True
        Me.listboxInstalledApplications.ItemHeight = 16
        Me.listboxInstalledApplications.Location = New System.Drawing.Point(12, 32)
        Me.listboxInstalledApplications.Name = "listboxInstalledApplications"
        Me.listboxInstalledApplications.Size = New System.Drawing.Size(661, 180)
        Me.listboxInstalledApplications.Sorted = True
        Me.listboxInstalledApplications.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 249)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "v3 Installation"
        '
        'txtV3Installer
        '
        Me.txtV3Installer.Location = New System.Drawing.Point(149, 242)
        Me.txtV3Installer.Multiline = True
        Me.txtV3Installer.Name = "txtV3Installer"
        Me.txtV3Installer.ReadOnly = True
        Me.txtV3Installer.Size = New System.Drawing.Size(443, 30)
        Me.txtV3Installer.TabIndex = 3
        '
        'txtV4Installer
        '
        Me.txtV4Installer.Location = New System.Drawing.Point(149, 397)
        Me.txtV4Installer.Multiline = True
        Me.txtV4Installer.Name = "txtV4Installer"
        Me.txtV4Installer.ReadOnly = True
        Me.txtV4Installer.Size = New System.Drawing.Size(443, 30)
        Me.txtV4Installer.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 404)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "v4 Installation"
        '
        'cmdSetv3
        '
        Me.cmdSetv3.Location = New System.Drawing.Point(598, 242)
        Me.cmdSetv3.Name = "cmdSetv3"
        Me.cmdSetv3.Size = New System.Drawing.Size(75, 31)
        Me.cmdSetv3.TabIndex = 2
        Me.cmdSetv3.Text = "Set"
        Me.cmdSetv3.UseVisualStyleBackColor = True
        '
        'cmdSetv4
        '
        Me.cmdSetv4.Location = New System.Drawing.Point(598, 397)
        Me.cmdSetv4.Name = "cmdSetv4"
        Me.cmdSetv4.Size = New System.Drawing.Size(75, 31)
        Me.cmdSetv4.TabIndex = 3
        Me.cmdSetv4.Text = "Set"
        Me.cmdSetv4.UseVisualStyleBackColor = True
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(12, 511)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(661, 23)
        Me.pbProgress.TabIndex = 9
        '
        'cmdCleanup
        '
        Me.cmdCleanup.Location = New System.Drawing.Point(12, 474)
        Me.cmdCleanup.Name = "cmdCleanup"
        Me.cmdCleanup.Size = New System.Drawing.Size(661, 31)
        Me.cmdCleanup.TabIndex = 10
        Me.cmdCleanup.Text = "Remove v3 and Repair v4"
        Me.cmdCleanup.UseVisualStyleBackColor = True
        '
        'bwV3
        '
        Me.bwV3.WorkerReportsProgress = True
        Me.bwV3.WorkerSupportsCancellation = True
        '
        'bwV4
        '
        Me.bwV4.WorkerReportsProgress = True
        Me.bwV4.WorkerSupportsCancellation = True
        '
        'cmdSetv3Printer
        '
        Me.cmdSetv3Printer.Location = New System.Drawing.Point(598, 278)
        Me.cmdSetv3Printer.Name = "cmdSetv3Printer"
        Me.cmdSetv3Printer.Size = New System.Drawing.Size(75, 31)
        Me.cmdSetv3Printer.TabIndex = 12
        Me.cmdSetv3Printer.Text = "Set"
        Me.cmdSetv3Printer.UseVisualStyleBackColor = True
        '
        'txtPDFPrinter
        '
        Me.txtPDFPrinter.Location = New System.Drawing.Point(149, 278)
        Me.txtPDFPrinter.Multiline = True
        Me.txtPDFPrinter.Name = "txtPDFPrinter"
        Me.txtPDFPrinter.ReadOnly = True
        Me.txtPDFPrinter.Size = New System.Drawing.Size(443, 30)
        Me.txtPDFPrinter.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 285)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "PDF Writer"
        '
        'cmdSetv3TrackerViewer
        '
        Me.cmdSetv3TrackerViewer.Location = New System.Drawing.Point(598, 314)
        Me.cmdSetv3TrackerViewer.Name = "cmdSetv3TrackerViewer"
        Me.cmdSetv3TrackerViewer.Size = New System.Drawing.Size(75, 31)
        Me.cmdSetv3TrackerViewer.TabIndex = 15
        Me.cmdSetv3TrackerViewer.Text = "Set"
        Me.cmdSetv3TrackerViewer.UseVisualStyleBackColor = True
        '
        'txtTrackerViewer
        '
        Me.txtTrackerViewer.Location = New System.Drawing.Point(149, 314)
        Me.txtTrackerViewer.Multiline = True
        Me.txtTrackerViewer.Name = "txtTrackerViewer"
        Me.txtTrackerViewer.ReadOnly = True
        Me.txtTrackerViewer.Size = New System.Drawing.Size(443, 30)
        Me.txtTrackerViewer.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 321)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 17)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "PDF-Viewer"
        '
        'Timer
        '
        Me.Timer.Interval = 4000
        '
        'cmdSetV3Office2013Addins
        '
        Me.cmdSetV3Office2013Addins.Location = New System.Drawing.Point(598, 350)
        Me.cmdSetV3Office2013Addins.Name = "cmdSetV3Office2013Addins"
        Me.cmdSetV3Office2013Addins.Size = New System.Drawing.Size(75, 31)
        Me.cmdSetV3Office2013Addins.TabIndex = 18
        Me.cmdSetV3Office2013Addins.Text = "Set"
        Me.cmdSetV3Office2013Addins.UseVisualStyleBackColor = True
        '
        'txtV3Office2013Addins
        '
        Me.txtV3Office2013Addins.Location = New System.Drawing.Point(149, 350)
        Me.txtV3Office2013Addins.Multiline = True
        Me.txtV3Office2013Addins.Name = "txtV3Office2013Addins"
        Me.txtV3Office2013Addins.ReadOnly = True
        Me.txtV3Office2013Addins.Size = New System.Drawing.Size(443, 30)
        Me.txtV3Office2013Addins.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 357)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 17)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "v3 Addins (O 2013)"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 547)
        Me.Controls.Add(Me.cmdSetV3Office2013Addins)
        Me.Controls.Add(Me.txtV3Office2013Addins)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdSetv3TrackerViewer)
        Me.Controls.Add(Me.txtTrackerViewer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdSetv3Printer)
        Me.Controls.Add(Me.txtPDFPrinter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdCleanup)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.cmdSetv4)
        Me.Controls.Add(Me.cmdSetv3)
        Me.Controls.Add(Me.txtV4Installer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtV3Installer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.listboxInstalledApplications)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LandeDex Suite v3 Removal"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents listboxInstalledApplications As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtV3Installer As System.Windows.Forms.TextBox
    Friend WithEvents txtV4Installer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdSetv3 As System.Windows.Forms.Button
    Friend WithEvents cmdSetv4 As System.Windows.Forms.Button
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCleanup As System.Windows.Forms.Button
    Friend WithEvents bwV3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwV4 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdSetv3Printer As System.Windows.Forms.Button
    Friend WithEvents txtPDFPrinter As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSetv3TrackerViewer As System.Windows.Forms.Button
    Friend WithEvents txtTrackerViewer As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents cmdSetV3Office2013Addins As System.Windows.Forms.Button
    Friend WithEvents txtV3Office2013Addins As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
