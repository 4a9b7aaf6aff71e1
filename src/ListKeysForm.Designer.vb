<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListKeysForm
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListKeysForm))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridViewKeys = New System.Windows.Forms.DataGridView()
        Me.ChartStats = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ColorDialogSelector = New System.Windows.Forms.ColorDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridViewKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridViewKeys)
        Me.SplitContainer1.Panel1MinSize = 300
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ChartStats)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(831, 465)
        Me.SplitContainer1.SplitterDistance = 411
        Me.SplitContainer1.TabIndex = 2
        '
        'DataGridViewKeys
        '
        Me.DataGridViewKeys.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewKeys.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewKeys.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewKeys.Name = "DataGridViewKeys"
        Me.DataGridViewKeys.Size = New System.Drawing.Size(411, 465)
        Me.DataGridViewKeys.TabIndex = 1
        '
        'ChartStats
        '
        Me.ChartStats.BackColor = System.Drawing.Color.Transparent
        Me.ChartStats.BackSecondaryColor = System.Drawing.Color.Transparent
        ChartArea1.Area3DStyle.Enable3D = True
        ChartArea1.BackColor = System.Drawing.Color.Transparent
        ChartArea1.BackImageTransparentColor = System.Drawing.Color.Transparent
        ChartArea1.BackSecondaryColor = System.Drawing.Color.Transparent
        ChartArea1.Name = "ChartArea1"
        Me.ChartStats.ChartAreas.Add(ChartArea1)
        Me.ChartStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartStats.Location = New System.Drawing.Point(0, 0)
        Me.ChartStats.Name = "ChartStats"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series1.Color = System.Drawing.Color.Transparent
        Series1.Name = "Series1"
        Series1.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.No
        Me.ChartStats.Series.Add(Series1)
        Me.ChartStats.Size = New System.Drawing.Size(416, 465)
        Me.ChartStats.TabIndex = 2
        Me.ChartStats.Text = "Chart1"
        '
        'ColorDialogSelector
        '
        Me.ColorDialogSelector.FullOpen = True
        '
        'ListKeysForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(831, 465)
        Me.Controls.Add(Me.SplitContainer1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ListKeysForm"
        Me.ShowInTaskbar = False
        Me.Text = "ListKeys"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridViewKeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DataGridViewKeys As DataGridView
    Friend WithEvents ColorDialogSelector As ColorDialog
    Friend WithEvents ChartStats As DataVisualization.Charting.Chart
End Class
