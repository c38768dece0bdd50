' Edits the four scenario values held in the shared senerio array at indices 1 to 4. Opening the
' form copies them into four spin boxes. Save copies them back, writes them to SCENARIO.txt as one
' comma-separated line and has each dealer in dealerHash recalculate. LoadScenarioSetting reads
' the file back into the array.
Imports System.IO

Public Class frmSimScenerio
    Public Const FILENAME_SCENARIO As String = "SCENARIO.txt"
    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        senerio(1) = NumericUpDown1.Value
        senerio(2) = NumericUpDown2.Value
        senerio(3) = NumericUpDown3.Value
        senerio(4) = NumericUpDown4.Value
        ' The values are written to the file before the dealers recalculate from the array.
        SaveScenarioSetting()
        Dim d As clsDealer
        Dim de As DictionaryEntry
        For Each de In dealerHash
            d = de.Value
            d.CalcScenerio("", "")

        Next de
    End Sub
    Sub SaveScenarioSetting()

        Dim fname As String
        fname = FILENAME_SCENARIO
        ' A bare file name goes in the application folder, while a name already containing a
        ' backslash is used as given.
        If InStr(fname, "\") <= 0 Then fname = globApplicationPath & "\" & fname
        Dim sw As New StreamWriter(fname)
        Try
            ' The values are written in order 1 to 4, the same field order LoadScenarioSetting
            ' maps back to indices 1 to 4.
            sw.WriteLine(senerio(1) & "," & senerio(2) & "," & senerio(3) & "," & senerio(4))
        Catch ex As Exception

        End Try
        sw.Flush()
        sw.Close()

    End Sub
    Sub LoadScenarioSetting()
        Dim str As String
        Dim fname As String
        fname = FILENAME_SCENARIO
        If InStr(fname, "\") <= 0 Then fname = globApplicationPath & "\" & fname

        If Not File.Exists(fname) Then Exit Sub
        Dim sr As StreamReader = New StreamReader(fname)
        While Not sr.EndOfStream
            str = sr.ReadLine
            Dim strarr() As String = Split(str, ",")
            ' Every line with at least four fields is applied in turn, so a later line overrides
            ' earlier ones, and fields past the fourth are ignored.
            If strarr.Length >= 4 Then
                Dim xi As Integer
                For xi = 0 To 3
                    If IsNumeric(strarr(xi)) Then
                        ' A non-numeric or out-of-range field leaves that slot's previous value
                        ' unchanged; for example, 150 is skipped.
                        If CDbl(strarr(xi)) >= -100 And CDbl(strarr(xi)) <= 100 Then
                            senerio(xi + 1) = CDbl(strarr(xi))
                        End If
                    End If
                Next xi
            End If
        End While
        sr.Close()
    End Sub

    Private Sub frmSimScenerio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        NumericUpDown1.Value = senerio(1)
        NumericUpDown2.Value = senerio(2)
        NumericUpDown3.Value = senerio(3)
        NumericUpDown4.Value = senerio(4)

    End Sub
End Class
