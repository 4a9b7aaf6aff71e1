<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelteRenWaitingForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelteRenWaitingForm))
        Me.ProgressBarDisplay = New System.Windows.Forms.ProgressBar()
        Me.LinkLabelWebsite = New System.Windows.Forms.LinkLabel()
        Me.LabelStepName = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelTitle = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBarDisplay
        '
        Me.ProgressBarDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarDisplay.Location = New System.Drawing.Point(12, 92)
        Me.ProgressBarDisplay.Name = "ProgressBarDisplay"
        Me.ProgressBarDisplay.Size = New System.Drawing.Size(418, 23)
        Me.ProgressBarDisplay.TabIndex = 0
        '
        'LinkLabelWebsite
        '
        Me.LinkLabelWebsite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelWebsite.AutoSize = True
        Me.LinkLabelWebsite.Location = New System.Drawing.Point(12, 64)
        Me.LinkLabelWebsite.Name = "LinkLabelWebsite"
        Me.LinkLabelWebsite.Size = New System.Drawing.Size(92, 13)
        Me.LinkLabelWebsite.TabIndex = 2
        Me.LinkLabelWebsite.TabStop = True
        Me.LinkLabelWebsite.Text = "www.softwarevendor.example"
        '
        'LabelStepName
        '
        Me.LabelStepName.AutoSize = True
        Me.LabelStepName.Location = New System.Drawing.Point(12, 41)
        Me.LabelStepName.Name = "LabelStepName"
        Me.LabelStepName.Size = New System.Drawing.Size(10, 13)
        Me.LabelStepName.TabIndex = 1
        Me.LabelStepName.Text = "-"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(292, 50)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(138, 36)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Location = New System.Drawing.Point(12, 19)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(70, 13)
        Me.LabelTitle.TabIndex = 1
        Me.LabelTitle.Text = "Please wait..."
        '
        'SelteRenWaitingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 121)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LinkLabelWebsite)
        Me.Controls.Add(Me.LabelStepName)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.ProgressBarDisplay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelteRenWaitingForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SelteRenWaitingForm"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProgressBarDisplay As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LinkLabelWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelStepName As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
