<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.LabelX = New System.Windows.Forms.Label()
        Me.ContextMenuStripPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ScrollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScrollBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowToolStripMenuItemScrollShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideToolStripMenuItemScrollHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeURLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddURLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageSitesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStripPopUp.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LabelTitle)
        Me.Panel1.Controls.Add(Me.WebBrowser1)
        Me.Panel1.Controls.Add(Me.LabelX)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(194, 196)
        Me.Panel1.TabIndex = 0
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Location = New System.Drawing.Point(5, 4)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(0, 13)
        Me.LabelTitle.TabIndex = 2
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 21)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(191, 172)
        Me.WebBrowser1.TabIndex = 1
        '
        'LabelX
        '
        Me.LabelX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX.AutoSize = True
        Me.LabelX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelX.Location = New System.Drawing.Point(176, 4)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(16, 15)
        Me.LabelX.TabIndex = 0
        Me.LabelX.Text = "X"
        '
        'ContextMenuStripPopUp
        '
        Me.ContextMenuStripPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScrollToolStripMenuItem, Me.ScrollBarsToolStripMenuItem, Me.ChangeURLToolStripMenuItem, Me.AddURLToolStripMenuItem, Me.ManageSitesToolStripMenuItem, Me.NextSiteToolStripMenuItem})
        Me.ContextMenuStripPopUp.Name = "ContextMenuStripPopUp"
        Me.ContextMenuStripPopUp.Size = New System.Drawing.Size(153, 158)
        '
        'ScrollToolStripMenuItem
        '
        Me.ScrollToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnabledToolStripMenuItem, Me.DisabledToolStripMenuItem})
        Me.ScrollToolStripMenuItem.Name = "ScrollToolStripMenuItem"
        Me.ScrollToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ScrollToolStripMenuItem.Text = "Scroll window"
        '
        'EnabledToolStripMenuItem
        '
        Me.EnabledToolStripMenuItem.Name = "EnabledToolStripMenuItem"
        Me.EnabledToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.EnabledToolStripMenuItem.Text = "Enabled"
        '
        'DisabledToolStripMenuItem
        '
        Me.DisabledToolStripMenuItem.Name = "DisabledToolStripMenuItem"
        Me.DisabledToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.DisabledToolStripMenuItem.Text = "Disabled"
        '
        'ScrollBarsToolStripMenuItem
        '
        Me.ScrollBarsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItemScrollShow, Me.HideToolStripMenuItemScrollHide})
        Me.ScrollBarsToolStripMenuItem.Name = "ScrollBarsToolStripMenuItem"
        Me.ScrollBarsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ScrollBarsToolStripMenuItem.Text = "Scroll Bars"
        '
        'ShowToolStripMenuItemScrollShow
        '
        Me.ShowToolStripMenuItemScrollShow.Name = "ShowToolStripMenuItemScrollShow"
        Me.ShowToolStripMenuItemScrollShow.Size = New System.Drawing.Size(103, 22)
        Me.ShowToolStripMenuItemScrollShow.Text = "Show"
        '
        'HideToolStripMenuItemScrollHide
        '
        Me.HideToolStripMenuItemScrollHide.Name = "HideToolStripMenuItemScrollHide"
        Me.HideToolStripMenuItemScrollHide.Size = New System.Drawing.Size(103, 22)
        Me.HideToolStripMenuItemScrollHide.Text = "Hide"
        '
        'ChangeURLToolStripMenuItem
        '
        Me.ChangeURLToolStripMenuItem.Name = "ChangeURLToolStripMenuItem"
        Me.ChangeURLToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ChangeURLToolStripMenuItem.Text = "Change URL"
        '
        'AddURLToolStripMenuItem
        '
        Me.AddURLToolStripMenuItem.Name = "AddURLToolStripMenuItem"
        Me.AddURLToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AddURLToolStripMenuItem.Text = "Add URL"
        '
        'ManageSitesToolStripMenuItem
        '
        Me.ManageSitesToolStripMenuItem.Name = "ManageSitesToolStripMenuItem"
        Me.ManageSitesToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ManageSitesToolStripMenuItem.Text = "Manage Sites"
        '
        'NextSiteToolStripMenuItem
        '
        Me.NextSiteToolStripMenuItem.Name = "NextSiteToolStripMenuItem"
        Me.NextSiteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NextSiteToolStripMenuItem.Text = "Next Site"
        '
        'UserControl1
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(194, 196)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextMenuStripPopUp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ScrollToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeURLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScrollBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowToolStripMenuItemScrollShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideToolStripMenuItemScrollHide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddURLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageSitesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
