'The program as its host starts it: the host stand-in opens the Sample account and answers the program's commands.
Public Class StartTests

    <Fact>
    Public Sub TheHostOpensTheSampleAccountOnTheWelcomeScreenAndSwitchesToItsHome()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(2000)
            Dim welcome = Screen.Find(Of PRINEREX.frmWelcomeNET)(host)
            Assert.NotNull(welcome)
            Assert.True(welcome.Visible)

            'The ACH tile sends SWITCHACCOUNTSACH for the Sample account through the host and back.
            Dim tile = Screen.FindTile(welcome, "ACH Universal")
            tile.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tile, {EventArgs.Empty})
            Screen.Pump(2000)
            Dim status = host.Controls.OfType(Of StatusStrip)().Single().Items(0).Text
            Assert.Equal("Account opened: Sample", status)
            Dim home = Screen.Find(Of PRINEREX.frmHomeACH)(host)
            Assert.NotNull(home)
            Assert.True(home.Visible)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

End Class
