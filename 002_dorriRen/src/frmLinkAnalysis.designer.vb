<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinkAnalysis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinkAnalysis))
        Me.webBrowser = New System.Windows.Forms.WebBrowser()
        Me.pnldescription = New System.Windows.Forms.Panel()
        Me.pgbLinkAnalysis = New System.Windows.Forms.ProgressBar()
        Me.lblMainURL = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnGetLinks = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lvwLinks = New System.Windows.Forms.ListView()
        Me.URLs = New System.Windows.Forms.ColumnHeader()
        Me.Title = New System.Windows.Forms.ColumnHeader()
        Me.lblTotalLinks = New System.Windows.Forms.Label()
        Me.lblTotalLinkslabel = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlNavigation = New System.Windows.Forms.Panel()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.lnkNext = New System.Windows.Forms.LinkLabel()
        Me.lnkPrevious = New System.Windows.Forms.LinkLabel()
        Me.tmrStartLinkAnalysis = New System.Windows.Forms.Timer(Me.components)
        Me.tmrGetBrowserData = New System.Windows.Forms.Timer(Me.components)
        Me.lblNumShow = New System.Windows.Forms.Label()
        Me.pnldescription.SuspendLayout()
        Me.pnlNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'webBrowser
        '
        Me.webBrowser.Location = New System.Drawing.Point(16, 135)
        Me.webBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser.Name = "webBrowser"
        Me.webBrowser.Size = New System.Drawing.Size(751, 529)
        Me.webBrowser.TabIndex = 8
        Me.webBrowser.Visible = False
        '
        'pnldescription
        '
        Me.pnldescription.AutoSize = True
        Me.pnldescription.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnldescription.Controls.Add(Me.pgbLinkAnalysis)
        Me.pnldescription.Controls.Add(Me.lblMainURL)
        Me.pnldescription.Controls.Add(Me.Label4)
        Me.pnldescription.Controls.Add(Me.btnGetLinks)
        Me.pnldescription.Controls.Add(Me.lblInfo)
        Me.pnldescription.Location = New System.Drawing.Point(1, 1)
        Me.pnldescription.Name = "pnldescription"
        Me.pnldescription.Size = New System.Drawing.Size(793, 108)
        Me.pnldescription.TabIndex = 6
        '
        'pgbLinkAnalysis
        '
        Me.pgbLinkAnalysis.Location = New System.Drawing.Point(141, 75)
        Me.pgbLinkAnalysis.Name = "pgbLinkAnalysis"
        Me.pgbLinkAnalysis.Size = New System.Drawing.Size(165, 23)
        Me.pgbLinkAnalysis.TabIndex = 12
        Me.pgbLinkAnalysis.Visible = False
        '
        'lblMainURL
        '
        Me.lblMainURL.AutoSize = True
        Me.lblMainURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainURL.Location = New System.Drawing.Point(74, 48)
        Me.lblMainURL.Name = "lblMainURL"
        Me.lblMainURL.Size = New System.Drawing.Size(15, 15)
        Me.lblMainURL.TabIndex = 11
        Me.lblMainURL.Text = "..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "URL to Test"
        '
        'btnGetLinks
        '
        Me.btnGetLinks.Location = New System.Drawing.Point(12, 72)
        Me.btnGetLinks.Name = "btnGetLinks"
        Me.btnGetLinks.Size = New System.Drawing.Size(123, 28)
        Me.btnGetLinks.TabIndex = 3
        Me.btnGetLinks.Text = "Retry Link Analysis"
        Me.btnGetLinks.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(9, 10)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(747, 35)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'lvwLinks
        '
        Me.lvwLinks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.URLs, Me.Title})
        Me.lvwLinks.FullRowSelect = True
        Me.lvwLinks.Location = New System.Drawing.Point(12, 133)
        Me.lvwLinks.MultiSelect = False
        Me.lvwLinks.Name = "lvwLinks"
        Me.lvwLinks.Size = New System.Drawing.Size(755, 487)
        Me.lvwLinks.TabIndex = 7
        Me.lvwLinks.UseCompatibleStateImageBehavior = False
        Me.lvwLinks.View = System.Windows.Forms.View.Details
        '
        'URLs
        '
        Me.URLs.Text = "URLs"
        Me.URLs.Width = 347
        '
        'Title
        '
        Me.Title.Text = "Titles"
        Me.Title.Width = 401
        '
        'lblTotalLinks
        '
        Me.lblTotalLinks.AutoSize = True
        Me.lblTotalLinks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLinks.Location = New System.Drawing.Point(208, 117)
        Me.lblTotalLinks.Name = "lblTotalLinks"
        Me.lblTotalLinks.Size = New System.Drawing.Size(15, 13)
        Me.lblTotalLinks.TabIndex = 10
        Me.lblTotalLinks.Text = "..."
        '
        'lblTotalLinkslabel
        '
        Me.lblTotalLinkslabel.AutoSize = True
        Me.lblTotalLinkslabel.Location = New System.Drawing.Point(11, 117)
        Me.lblTotalLinkslabel.Name = "lblTotalLinkslabel"
        Me.lblTotalLinkslabel.Size = New System.Drawing.Size(181, 13)
        Me.lblTotalLinkslabel.TabIndex = 9
        Me.lblTotalLinkslabel.Text = "Total Links Marked As External/Broken:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(692, 633)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 28)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlNavigation
        '
        Me.pnlNavigation.Controls.Add(Me.lblPage)
        Me.pnlNavigation.Controls.Add(Me.lnkNext)
        Me.pnlNavigation.Controls.Add(Me.lnkPrevious)
        Me.pnlNavigation.Location = New System.Drawing.Point(617, 111)
        Me.pnlNavigation.Name = "pnlNavigation"
        Me.pnlNavigation.Size = New System.Drawing.Size(147, 18)
        Me.pnlNavigation.TabIndex = 13
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(74, 3)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(13, 13)
        Me.lblPage.TabIndex = 1
        Me.lblPage.Text = "1"
        '
        'lnkNext
        '
        Me.lnkNext.AutoSize = True
        Me.lnkNext.Location = New System.Drawing.Point(106, 3)
        Me.lnkNext.Name = "lnkNext"
        Me.lnkNext.Size = New System.Drawing.Size(38, 13)
        Me.lnkNext.TabIndex = 0
        Me.lnkNext.TabStop = True
        Me.lnkNext.Text = "Next>"
        '
        'lnkPrevious
        '
        Me.lnkPrevious.AutoSize = True
        Me.lnkPrevious.Location = New System.Drawing.Point(5, 3)
        Me.lnkPrevious.Name = "lnkPrevious"
        Me.lnkPrevious.Size = New System.Drawing.Size(57, 13)
        Me.lnkPrevious.TabIndex = 0
        Me.lnkPrevious.TabStop = True
        Me.lnkPrevious.Text = "<"
        '
        'tmrStartLinkAnalysis
        '
        Me.tmrStartLinkAnalysis.Interval = 1000
        '
        'tmrGetBrowserData
        '
        Me.tmrGetBrowserData.Interval = 3000
        '
        'lblNumShow
        '
        Me.lblNumShow.AutoSize = True
        Me.lblNumShow.Location = New System.Drawing.Point(307, 116)
        Me.lblNumShow.Name = "lblNumShow"
        Me.lblNumShow.Size = New System.Drawing.Size(13, 13)
        Me.lblNumShow.TabIndex = 14
        Me.lblNumShow.Text = "20"
        '
        'frmLinkAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 689)
        Me.Controls.Add(Me.lblNumShow)
        Me.Controls.Add(Me.pnlNavigation)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTotalLinks)
        Me.Controls.Add(Me.lblTotalLinkslabel)
        Me.Controls.Add(Me.webBrowser)
        Me.Controls.Add(Me.pnldescription)
        Me.Controls.Add(Me.lvwLinks)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLinkAnalysis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Link Analysis"
        Me.pnldescription.ResumeLayout(False)
        Me.pnldescription.PerformLayout()
        Me.pnlNavigation.ResumeLayout(False)
        Me.pnlNavigation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents webBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents pnldescription As System.Windows.Forms.Panel
    Friend WithEvents btnGetLinks As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lvwLinks As System.Windows.Forms.ListView
    Friend WithEvents lblTotalLinks As System.Windows.Forms.Label
    Friend WithEvents lblTotalLinkslabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblMainURL As System.Windows.Forms.Label
    Friend WithEvents URLs As System.Windows.Forms.ColumnHeader
    Friend WithEvents Title As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlNavigation As System.Windows.Forms.Panel
    Friend WithEvents lnkNext As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkPrevious As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents pgbLinkAnalysis As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrStartLinkAnalysis As System.Windows.Forms.Timer
    Friend WithEvents tmrGetBrowserData As System.Windows.Forms.Timer
    Friend WithEvents lblNumShow As System.Windows.Forms.Label
End Class
