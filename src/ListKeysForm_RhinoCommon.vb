' Binds the list form to a Rhino document and an analysis display conduit. The caller must set Doc
' and DisplayconduitRef before the form is used, because both constructors leave the conduit
' Nothing and every handler dereferences it. Clicking a swatch recolors the row and the conduit's
' matching stat. Finishing a value edit rewrites that user string on the document objects.
' Selecting value cells selects the objects carrying those values. Closing the form disables the
' conduit.
Imports AttributeAnalysis.SelteRen


Public Class ListKeysForm_RhinoCommon
    Inherits ListKeysForm

#Region "Constructors"
    Public Sub New()
        ' The empty list gives a grid with no rows.
        MyBase.New(Nothing, New List(Of AttributeValueStat), Nothing)
        Me.DisplayconduitRef = Nothing
    End Sub
    Public Sub New(Title As String, AttrValuesList As List(Of AttributeValueStat), SelectedAttrName As String)
        MyBase.New(Title, AttrValuesList, SelectedAttrName)
        Me.DisplayconduitRef = Nothing
    End Sub
#End Region

#Region "Properties"
    Public Property Doc As Rhino.RhinoDoc
    Public Property DisplayconduitRef As AttributeAnalysis.AttributeAnalysisCommand.AnalysisDisplayConduit
#End Region

#Region "DB"
#Region "Events"
    Private Sub ListKeysForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Turning the conduit off and redrawing removes the analysis coloring from the viewports
        ' once the form closes.
        DisplayconduitRef.Enabled = False
        Me.Doc.Views.Redraw()
    End Sub

    Private Sub DataGridViewKeys_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridViewKeys.CellMouseClick
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ColorDialogSelector.Color = DataGridViewKeys(0, e.RowIndex).Style.BackColor
            ' The color is changed only when the dialog returns OK with a different color.
            ' Otherwise the click only rebuilds the chart below.
            If ColorDialogSelector.ShowDialog(RhinoFunctions.RhinoMainWindowsRef()) = DialogResult.OK AndAlso DataGridViewKeys(0, e.RowIndex).Style.BackColor <> ColorDialogSelector.Color Then
                DataGridViewKeys(0, e.RowIndex).Style.BackColor = ColorDialogSelector.Color
                ' The stat is found by its Value text, not by row index. Find returns the first
                ' match.
                Dim Stat As AttributeValueStat = DisplayconduitRef.AttrValuesList.Find(Function(x) x.Value = DataGridViewKeys(3, e.RowIndex).Value.ToString())
                If Stat IsNot Nothing Then
                    Stat.DisplayColor = DataGridViewKeys(0, e.RowIndex).Style.BackColor
                End If
                Me.Doc.Views.Redraw()
            End If
        End If
        ' The chart is rebuilt on every cell click, whatever the column.
        UpdateChartPie()
    End Sub

    Private Sub DataGridViewKeys_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewKeys.CellEndEdit
        Dim Stat As AttributeValueStat
        If e.ColumnIndex = 3 Then
            For Each Obj As Rhino.DocObjects.RhinoObject In Doc.Objects.GetObjectList(Rhino.DocObjects.ObjectType.AnyObject)
                ' Tag holds the pre-edit value saved by the base double-click handler. For
                ' example, renaming "A" to "B" sets "B" on every object whose user string was "A",
                ' and then renames the stat "A".
                If Obj.Attributes.GetUserString(SelectedAttrName) = DataGridViewKeys(3, e.RowIndex).Tag.ToString() Then
                    Obj.Attributes.SetUserString(SelectedAttrName, CStr(DataGridViewKeys(3, e.RowIndex).Value))
                    Obj.CommitChanges()
                End If
            Next
            Stat = DisplayconduitRef.AttrValuesList.Find(Function(x) x.Value = DataGridViewKeys(3, e.RowIndex).Tag.ToString())
            If Stat IsNot Nothing Then
                Stat.Value = CStr(DataGridViewKeys(3, e.RowIndex).Value)
            End If
            Me.Doc.Views.Redraw()
        End If
    End Sub

    Private Sub DataGridViewKeys_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewKeys.SelectionChanged
        Dim ValueSelected As Boolean = False
        ' Only value cells may stay selected. If none remain, the document selection is cleared
        ' and nothing is selected.
        For Each Cell As DataGridViewCell In DataGridViewKeys.SelectedCells
            If Cell.ColumnIndex = 3 Then
                ValueSelected = True
            Else
                Cell.Selected = False
            End If
        Next
        If Not ValueSelected Then
            Doc.Objects.UnselectAll(False)
            Return
        End If
        Doc.Objects.UnselectAll(False)
        ' Each selected value cell triggers a scan of all document objects, so matching objects
        ' for several values end up selected together.
        For Each Cell As DataGridViewCell In DataGridViewKeys.SelectedCells
            For Each Obj As Rhino.DocObjects.RhinoObject In Doc.Objects.GetObjectList(Rhino.DocObjects.ObjectType.AnyObject)
                If Obj.Attributes.GetUserString(SelectedAttrName) = Cell.Value.ToString() Then
                    Obj.Select(True, True)
                End If
            Next
        Next
        Me.Doc.Views.Redraw()
    End Sub

#End Region

#End Region

End Class
