<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class FrmFwDownload
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrgBarFwDownload As System.Windows.Forms.ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    ' The bar keeps the ProgressBar defaults, Maximum 100 and Step 10, so the callers' ten
    ' PerformStep calls fill it.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PrgBarFwDownload = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'PrgBarFwDownload
        '
        Me.PrgBarFwDownload.Location = New System.Drawing.Point(12, 12)
        Me.PrgBarFwDownload.Name = "PrgBarFwDownload"
        Me.PrgBarFwDownload.Size = New System.Drawing.Size(360, 23)
        '
        'FrmFwDownload
        '
        Me.ClientSize = New System.Drawing.Size(384, 47)
        Me.Controls.Add(Me.PrgBarFwDownload)
        Me.Name = "FrmFwDownload"
        Me.Text = "Firmware download"
        Me.ResumeLayout(False)

    End Sub

End Class
