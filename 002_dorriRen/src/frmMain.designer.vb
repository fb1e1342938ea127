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
        Me.lblMainURL = New System.Windows.Forms.Label()
        Me.txtMainURL = New System.Windows.Forms.TextBox()
        Me.btnLinkAnalysis = New System.Windows.Forms.Button()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tssMainLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainURL
        '
        Me.lblMainURL.AutoSize = True
        Me.lblMainURL.Location = New System.Drawing.Point(12, 18)
        Me.lblMainURL.Name = "lblMainURL"
        Me.lblMainURL.Size = New System.Drawing.Size(56, 13)
        Me.lblMainURL.TabIndex = 0
        Me.lblMainURL.Text = "Main URL:"
        '
        'txtMainURL
        '
        Me.txtMainURL.Location = New System.Drawing.Point(80, 15)
        Me.txtMainURL.Name = "txtMainURL"
        Me.txtMainURL.Size = New System.Drawing.Size(300, 20)
        Me.txtMainURL.TabIndex = 1
        '
        'btnLinkAnalysis
        '
        Me.btnLinkAnalysis.Location = New System.Drawing.Point(390, 11)
        Me.btnLinkAnalysis.Name = "btnLinkAnalysis"
        Me.btnLinkAnalysis.Size = New System.Drawing.Size(100, 28)
        Me.btnLinkAnalysis.TabIndex = 2
        Me.btnLinkAnalysis.Text = "Link Analysis"
        Me.btnLinkAnalysis.UseVisualStyleBackColor = True
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssMainLabel})
        Me.ssMain.Location = New System.Drawing.Point(0, 58)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(504, 22)
        Me.ssMain.TabIndex = 3
        '
        'tssMainLabel
        '
        Me.tssMainLabel.Name = "tssMainLabel"
        Me.tssMainLabel.Size = New System.Drawing.Size(0, 17)
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnLinkAnalysis
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 80)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.btnLinkAnalysis)
        Me.Controls.Add(Me.txtMainURL)
        Me.Controls.Add(Me.lblMainURL)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dorriRen"
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainURL As System.Windows.Forms.Label
    Friend WithEvents txtMainURL As System.Windows.Forms.TextBox
    Friend WithEvents btnLinkAnalysis As System.Windows.Forms.Button
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tssMainLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
