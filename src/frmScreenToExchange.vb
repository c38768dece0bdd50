''' <summary>
''' Converts between a count of seconds and an expiry date, both measured from a start date that the
''' form first sets to EPOCH_DATE.
''' </summary>
Public Class frmScreenToExchange

    Private Sub butDateToSeconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDateToSeconds.Click

        ' Using .Date drops the time of day, so the result is always whole days times 86400; for
        ' example, dates one day apart give 86400.
        txtSeconds.Text = DateDiff("s", dtpStartDate.Value.Date, dtpExpiryDate.Value.Date)

    End Sub

    Private Sub frmScreenToExchange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dtpStartDate.Value = CDate(EPOCH_DATE)
    End Sub

    Private Sub butSecondsToDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSecondsToDate.Click
        If IsNumeric(txtSeconds.Text) Then
            dtpExpiryDate.Value = DateAdd("s", CDbl(txtSeconds.Text), dtpStartDate.Value)
        End If


    End Sub
End Class
