''' <summary>
''' Class to establish a new "waiting" screen
''' </summary>
Public Class SelteRenWaitingForm

    Public Property DisplayTitle() As String
        Get
            Return Me.LabelTitle.Text
        End Get
        Set(ByVal value As String)
            Me.LabelTitle.Text = value
        End Set
    End Property

    Public Property DisplayStepName() As String
        Get
            Return Me.LabelStepName.Text
        End Get
        Set(ByVal value As String)
            ' Every assignment advances the bar by one before changing the text; with StepCount
            ' 10, an eleventh assignment goes past Maximum and the ProgressBar throws.
            Me.ProgressBarDisplay.Value += 1
            Me.LabelStepName.Text = value
        End Set
    End Property

    Sub New(ByVal Icon As Drawing.Icon, Optional ByVal DisplayTitle As String = "Please wait...", Optional ByVal DisplayStepName As String = "", Optional ByVal StepCount As Integer = 10)
        InitializeComponent()
        Me.DisplayTitle = DisplayTitle
        ' The label is set directly so the initial step does not count as progress.
        Me.LabelStepName.Text = DisplayStepName
        Me.ProgressBarDisplay.Maximum = StepCount

        ' Passing Nothing keeps the form's existing icon.
        If Not Icon Is Nothing Then
            Me.Icon = Icon
        End If
    End Sub

End Class
