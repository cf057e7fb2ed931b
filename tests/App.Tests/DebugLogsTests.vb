''' <summary>
''' Checks that the debug log form's text box fills the client area, is multiline with a vertical
''' scroll bar, and returns appended text as separate lines.
''' </summary>
Public Class DebugLogsTests
    <Fact>
    Public Sub TheTextAreaFillsTheWindowAndHoldsTheLinesPutInIt()
        Using logs As New Debug_Logs()
            logs.Show()
            logs.DebugTextArea.AppendText("first line" & vbCrLf & "second line")
            Assert.Equal(DockStyle.Fill, logs.DebugTextArea.Dock)
            Assert.Equal(logs.ClientSize, logs.DebugTextArea.Size)
            Assert.True(logs.DebugTextArea.Multiline)
            Assert.Equal(ScrollBars.Vertical, logs.DebugTextArea.ScrollBars)
            ' The CRLF between the two strings makes Lines return exactly two entries.
            Assert.Equal({"first line", "second line"}, logs.DebugTextArea.Lines)
        End Using
    End Sub
End Class
