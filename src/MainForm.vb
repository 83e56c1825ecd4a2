Public Class MainForm

    Private Sub extractButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles extractButton.Click
        If openHostDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Extract.extractFile(New IO.FileInfo(openHostDialog.FileName), quickModeCheckBox.Checked)
        End If
    End Sub

    'Writes text at the end of the log: colour 1 for messages, 2 for names; a new entry starts with the time.
    'A name whose line goes on is followed by two spaces, so that names written one after another stay apart.
    Public Sub eWriteLog(ByVal colour As Integer, ByVal text As String, ByVal isNewEntry As Boolean, ByVal isLineEnd As Boolean)
        If isNewEntry Then text = "[" & TimeOfDay.ToLongTimeString & "] " & text
        logBox.SelectionStart = logBox.TextLength
        logBox.SelectionColor = If(colour = 2, Color.Blue, logBox.ForeColor)
        logBox.AppendText(text & If(isLineEnd, vbNewLine, If(colour = 2, "  ", "")))
    End Sub

    'Ends the open line of the log, then leaves count blank lines.
    Public Sub insertSpacer(ByVal count As Integer)
        If logBox.TextLength > 0 AndAlso Not logBox.Text.EndsWith(vbLf) Then logBox.AppendText(vbNewLine)
        For i As Integer = 1 To count
            logBox.AppendText(vbNewLine)
        Next
    End Sub

    Public Sub printException(ByVal ex As Exception, ByVal colour As Integer)
        eWriteLog(colour, "ERROR: " & ex.Message, True, True)
        insertSpacer(1)
    End Sub

End Class
