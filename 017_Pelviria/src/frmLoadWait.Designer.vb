<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoadWait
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoadWait))
        Me.pbLoadWait = New System.Windows.Forms.ProgressBar()
        Me.lblLoadWait = New System.Windows.Forms.Label()
        Me.bwLoadWait = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'pbLoadWait
        '
        Me.pbLoadWait.Location = New System.Drawing.Point(12, 29)
        Me.pbLoadWait.Name = "pbLoadWait"
        Me.pbLoadWait.Size = New System.Drawing.Size(306, 23)
        Me.pbLoadWait.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbLoadWait.TabIndex = 0
        '
        'lblLoadWait
        '
        Me.lblLoadWait.AutoSize = True
        Me.lblLoadWait.Location = New System.Drawing.Point(13, 10)
        Me.lblLoadWait.Name = "lblLoadWait"
        Me.lblLoadWait.Size = New System.Drawing.Size(21, 13)
        Me.lblLoadWait.TabIndex = 1
        Me.lblLoadWait.Text = "{0}"
        '
        'bwLoadWait
        '
        Me.bwLoadWait.WorkerReportsProgress = True
        Me.bwLoadWait.WorkerSupportsCancellation = True
        '
        'frmLoadWait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 64)
        Me.Controls.Add(Me.lblLoadWait)
        Me.Controls.Add(Me.pbLoadWait)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadWait"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Please Wait..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbLoadWait As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLoadWait As System.Windows.Forms.Label
    Friend WithEvents bwLoadWait As System.ComponentModel.BackgroundWorker
End Class
