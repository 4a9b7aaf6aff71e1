' Shows attribute value statistics as a four-column grid (color swatch, quantity, percent, value)
' and draws the same rows as a pie chart. The constructor fills the grid from the list, and Load
' clears the initial selection before building the chart. The chart is built from the grid cells
' rather than from the list, so color changes and value edits made in the grid show up when it is
' rebuilt. Double-clicking a value cell stores its old text in the cell's Tag before editing
' starts, so an edit-end handler can still find what the value was.
Public Partial Class ListKeysForm

#Region "Help button"
    Public Sub ShowHelp() Handles Me.HelpButtonClicked
        System.Diagnostics.Process.Start("https://wiki.vendor.example/doku.php?id=start:plugins:attributeanalysis:attributeanalysis-usermanual")
    End Sub
#End Region

#Region "Properties"
    Public Property SelectedAttrName As String
    Public Property AttrValuesList As List(Of AttributeValueStat) = New List(Of AttributeValueStat)
#End Region

#Region "Construc(s)"
    Public Sub New(Title As String, AttrValuesList As List(Of AttributeValueStat), SelectedAttrName As String)
        InitializeComponent()

        Me.Text = Title
        Me.SelectedAttrName = SelectedAttrName

        With DataGridViewKeys
            ' The + 1 covers the new-row placeholder, which counts toward RowCount while
            ' AllowUserToAddRows is still on. Turning that off below drops the placeholder,
            ' leaving one row per list entry.
            .RowCount = AttrValuesList.Count + 1
            .ColumnCount = 4
            .Columns(0).Width = 50
            .Columns(1).Width = 50
            .Columns(2).Width = 50
            .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .RowsDefaultCellStyle.BackColor = Color.White
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = True
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .ColumnHeadersVisible = True
            .Columns(0).Name = "Color"
            .Columns(1).Name = "Qty"
            .Columns(2).Name = "%"
            .Columns(3).Name = "Value"
            .RowHeadersVisible = False
            ' Cells can be edited only through BeginEdit, which the double-click handler calls for
            ' column 3.
            .EditMode = DataGridViewEditMode.EditProgrammatically
        End With

        Me.AttrValuesList = AttrValuesList
        ' Row i mirrors list entry i. Column 0 carries no value, only its background color.
        For i As Integer = 0 To AttrValuesList.Count - 1
            DataGridViewKeys(0, i).Style.BackColor = AttrValuesList(i).DisplayColor
            DataGridViewKeys(1, i).Value = AttrValuesList(i).Quantity
            DataGridViewKeys(2, i).Value = AttrValuesList(i).PercentString
            DataGridViewKeys(3, i).Value = AttrValuesList(i).Value
        Next
    End Sub

    Private Sub DataGridViewKeys_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridViewKeys.CellMouseDoubleClick
        If e.ColumnIndex = 3 AndAlso e.RowIndex >= 0 Then
            ' The pre-edit value kept here lets the end-edit logic match objects that still carry
            ' the old text.
            DataGridViewKeys(3, e.RowIndex).Tag = DataGridViewKeys(3, e.RowIndex).Value
            DataGridViewKeys.CurrentCell = DataGridViewKeys(3, e.RowIndex)
            DataGridViewKeys.BeginEdit(True)
        End If
    End Sub

    Private Sub ListKeysForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each c As DataGridViewCell In DataGridViewKeys.SelectedCells
            c.Selected = False
        Next
        UpdateChartPie()
    End Sub

    Public Sub UpdateChartPie()
        Dim Percent As Integer
        Dim Value As String

        ChartStats.Series("Series1").Points.Clear()

        For i As Integer = 0 To DataGridViewKeys.RowCount - 1
            ' The percent text is stripped of "%" and rounded by CInt. For example, "7.6%" becomes
            ' 8 and "12.5%" becomes 12, because of round-half-to-even.
            Percent = CInt(DataGridViewKeys(2, i).Value.ToString.Replace("%", ""))
            Value = CStr(DataGridViewKeys(3, i).Value)

            ' Slices under 8 percent get no label, so small slices keep their color but show no
            ' text.
            If Percent < 8 Then
                Value = ""
            End If

            If Value.Length > 15 Then
                ' Long labels keep 6 characters from each end. A 20-character value becomes 15
                ' characters: 6 + "..." + 6.
                Value = Value.Substring(0, 6) & "..." & Value.Substring(Value.Length - 6, 6)
            End If
            ChartStats.Series("Series1").Points.AddXY(Value, Percent)
            ' Points(i) is the point just added, because the series was cleared before the loop.
            ChartStats.Series("Series1").Points(i).Color = DataGridViewKeys(0, i).Style.BackColor
        Next
    End Sub
#End Region

End Class
