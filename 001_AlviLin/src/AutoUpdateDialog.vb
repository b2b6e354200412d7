''' <summary>
''' Progress of Main.ProcessAllRecords. The loop reads CancelRequested between rows.
''' </summary>
Public Class AutoUpdateDialog

    Public Property CancelRequested As Boolean

    Public Sub UpdateProgress(current As Integer, total As Integer)
        ' Math.Max keeps Maximum at least 1 and Math.Min clamps Value to it, so current 0 of total
        ' 0 shows an empty bar and current 7 of total 5 shows a full one.
        PB_Progress.Maximum = Math.Max(total, 1)
        PB_Progress.Value = Math.Min(current, PB_Progress.Maximum)
        MLBL_Progress.Text = "Processed " & current & " of " & total
    End Sub

    Private Sub MBTN_Cancel_Click(sender As Object, e As EventArgs) Handles MBTN_Cancel.Click
        CancelRequested = True
        MBTN_Cancel.Enabled = False
    End Sub
End Class
