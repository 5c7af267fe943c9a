<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits Maf.Windows.Forms.DWM.TransparentForm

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
        Me.components = New System.ComponentModel.Container
        Me.LinkLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.recent_items = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.shutdownpanel = New System.Windows.Forms.FlowLayoutPanel
        Me.sh_menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LogOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.HibernateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.RebootToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShutdownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.allprogbtn = New System.Windows.Forms.Panel
        Me.ContextMenuStrip1.SuspendLayout()
        Me.sh_menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'LinkLayoutPanel
        '
        Me.LinkLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.LinkLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.LinkLayoutPanel.Location = New System.Drawing.Point(270, 61)
        Me.LinkLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.LinkLayoutPanel.Name = "LinkLayoutPanel"
        Me.LinkLayoutPanel.Size = New System.Drawing.Size(140, 419)
        Me.LinkLayoutPanel.TabIndex = 0
        Me.LinkLayoutPanel.WrapContents = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropertiesToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(128, 48)
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'recent_items
        '
        Me.recent_items.Name = "recent_items"
        Me.recent_items.Size = New System.Drawing.Size(61, 4)
        '
        'shutdownpanel
        '
        Me.shutdownpanel.BackColor = System.Drawing.Color.Transparent
        Me.shutdownpanel.Location = New System.Drawing.Point(270, 483)
        Me.shutdownpanel.Margin = New System.Windows.Forms.Padding(0)
        Me.shutdownpanel.Name = "shutdownpanel"
        Me.shutdownpanel.Size = New System.Drawing.Size(140, 22)
        Me.shutdownpanel.TabIndex = 2
        '
        'sh_menu
        '
        Me.sh_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogOffToolStripMenuItem, Me.LockToolStripMenuItem, Me.ToolStripMenuItem1, Me.HibernateToolStripMenuItem, Me.ToolStripMenuItem2, Me.RebootToolStripMenuItem, Me.ShutdownToolStripMenuItem})
        Me.sh_menu.Name = "sh_menu"
        Me.sh_menu.Size = New System.Drawing.Size(129, 126)
        '
        'LogOffToolStripMenuItem
        '
        Me.LogOffToolStripMenuItem.Name = "LogOffToolStripMenuItem"
        Me.LogOffToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.LogOffToolStripMenuItem.Text = "Log off"
        '
        'LockToolStripMenuItem
        '
        Me.LockToolStripMenuItem.Name = "LockToolStripMenuItem"
        Me.LockToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.LockToolStripMenuItem.Text = "Lock"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(125, 6)
        '
        'HibernateToolStripMenuItem
        '
        Me.HibernateToolStripMenuItem.Name = "HibernateToolStripMenuItem"
        Me.HibernateToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.HibernateToolStripMenuItem.Text = "Hibernate"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(125, 6)
        '
        'RebootToolStripMenuItem
        '
        Me.RebootToolStripMenuItem.Name = "RebootToolStripMenuItem"
        Me.RebootToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.RebootToolStripMenuItem.Text = "Restart"
        '
        'ShutdownToolStripMenuItem
        '
        Me.ShutdownToolStripMenuItem.Name = "ShutdownToolStripMenuItem"
        Me.ShutdownToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ShutdownToolStripMenuItem.Text = "Shutdown"
        '
        'allprogbtn
        '
        Me.allprogbtn.BackColor = System.Drawing.Color.Transparent
        Me.allprogbtn.Location = New System.Drawing.Point(12, 454)
        Me.allprogbtn.Name = "allprogbtn"
        Me.allprogbtn.Size = New System.Drawing.Size(246, 26)
        Me.allprogbtn.TabIndex = 3
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Blur = Maf.Windows.Forms.DWM.BlurMode.AeroGlass
        Me.ClientSize = New System.Drawing.Size(412, 517)
        Me.Controls.Add(Me.shutdownpanel)
        Me.Controls.Add(Me.LinkLayoutPanel)
        Me.Controls.Add(Me.allprogbtn)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = ""
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.sh_menu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LinkLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents recent_items As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents shutdownpanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents sh_menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LogOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RebootToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HibernateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents allprogbtn As System.Windows.Forms.Panel

End Class
