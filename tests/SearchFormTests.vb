Public Class SearchFormTests
    <Fact>
    Public Sub UneditedSettingsFileShowsTwoMessagesAndClosesTheForm()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SnipPit.ini"), Path.Combine(Harness.Folder, "C:", "Program Files", "SnipPit", "SnipPit.ini"), True)
        Harness.Run(
            Sub()
                Dim form As New SnipPit.frmSnipPit_Get()
                form.Show()
                Assert.Equal(2, Harness.Messages.Count)
                Assert.StartsWith("You have not modified the 'SnipPit.ini' file", Harness.Messages(0))
                Assert.StartsWith("SnipPit.ini file layout:", Harness.Messages(1))
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub
End Class
