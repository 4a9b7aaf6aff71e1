Namespace SelteRen
''' <summary>
''' Modal picker: the user chooses one entry of a list, confirmed with OK or a double-click.
''' </summary>
Public Class ListBoxForm

    ''' <summary>
    ''' True only when the user confirmed with an entry chosen.
    ''' </summary>
    Public ReadOnly Property ValidResult As Boolean
        Get
            Return Me.DialogResult = DialogResult.OK AndAlso ListBoxItems.SelectedItem IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property SelectedItem As String
        Get
            Return CStr(ListBoxItems.SelectedItem)
        End Get
    End Property

    ''' <param name="Sorted">Lists the entries in alphabetical order instead of the given order.</param>
    Sub New(ByVal Items As List(Of String), ByVal Prompt As String, ByVal Sorted As Boolean, ByVal Icon As Drawing.Icon)
        InitializeComponent()
        Me.LabelPrompt.Text = Prompt
        Me.ListBoxItems.Sorted = Sorted
        Me.ListBoxItems.Items.AddRange(Items.ToArray())
        If Not Icon Is Nothing Then
            Me.Icon = Icon
        End If
    End Sub

    Private Sub ListBoxItems_DoubleClick(sender As Object, e As EventArgs) Handles ListBoxItems.DoubleClick
        If ListBoxItems.SelectedItem IsNot Nothing Then ButtonOK.PerformClick()
    End Sub

End Class
End Namespace
