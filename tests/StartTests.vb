Public Class StartTests
    <Fact>
    Public Sub Form1OpensWithVersionAndDemoState()
        Using form As New JRCaptureDemo.Form1
            form.Show()
            Application.DoEvents()
            Assert.Equal("JRCapture .Net dll V" & New JRCaptureNet.Capture().Version & " demo for software developers to test all functions", form.Text)
        End Using
    End Sub
End Class
