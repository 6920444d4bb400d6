<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' From the first-run state (empty registry, empty home) only the authorization can be used.
    <Fact>
    Public Sub StartScreenOpensInFirstRunState()
        Using frm As New frmLANTAZOInitialSettings
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.GroupBox1.Enabled)
            Assert.True(frm.btnAuthorize.Enabled)
            Assert.False(frm.grpHost.Enabled)
            Assert.False(frm.grpMode.Enabled)
            Assert.False(frm.btnInitialize.Enabled)
            Assert.False(frm.OK_Button.Enabled)
            Assert.NotNull(frm.Icon)
        End Using
    End Sub
End Class
