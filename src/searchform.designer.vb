<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class searchform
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
        Me.components = New System.ComponentModel.Container
        Me.defaultbtnslayoutpanel = New System.Windows.Forms.FlowLayoutPanel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SearchResultsLayoutpanel = New System.Windows.Forms.FlowLayoutPanel
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker
        Me.defaultbtnslayoutpanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'defaultbtnslayoutpanel
        '
        Me.defaultbtnslayoutpanel.BackColor = System.Drawing.Color.Transparent
        Me.defaultbtnslayoutpanel.Controls.Add(Me.TextBox1)
        Me.defaultbtnslayoutpanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.defaultbtnslayoutpanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.defaultbtnslayoutpanel.Location = New System.Drawing.Point(0, 436)
        Me.defaultbtnslayoutpanel.Name = "defaultbtnslayoutpanel"
        Me.defaultbtnslayoutpanel.Size = New System.Drawing.Size(425, 34)
        Me.defaultbtnslayoutpanel.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(230, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'SearchResultsLayoutpanel
        '
        Me.SearchResultsLayoutpanel.BackColor = System.Drawing.Color.Transparent
        Me.SearchResultsLayoutpanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchResultsLayoutpanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.SearchResultsLayoutpanel.Location = New System.Drawing.Point(0, 0)
        Me.SearchResultsLayoutpanel.Name = "SearchResultsLayoutpanel"
        Me.SearchResultsLayoutpanel.Size = New System.Drawing.Size(425, 470)
        Me.SearchResultsLayoutpanel.TabIndex = 1
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'BackgroundWorker2
        '
        Me.BackgroundWorker2.WorkerReportsProgress = True
        Me.BackgroundWorker2.WorkerSupportsCancellation = True
        '
        'BackgroundWorker3
        '
        Me.BackgroundWorker3.WorkerReportsProgress = True
        Me.BackgroundWorker3.WorkerSupportsCancellation = True
        '
        'searchform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(425, 470)
        Me.Controls.Add(Me.defaultbtnslayoutpanel)
        Me.Controls.Add(Me.SearchResultsLayoutpanel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "searchform"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TransparencyKey = System.Drawing.Color.DimGray
        Me.defaultbtnslayoutpanel.ResumeLayout(False)
        Me.defaultbtnslayoutpanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents defaultbtnslayoutpanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SearchResultsLayoutpanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
End Class
