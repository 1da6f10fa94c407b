Public Class StartTests
    <Fact>
    Public Sub FormOpensInBrowseModeWithTheBranchStores()
        ResetDatabase("insert into adsetup values (1,'Head Office')",
                      "insert into icloca values (1,1,'Main Store','MS',0,0),(1,2,'Second Store','SS',0,0)")
        Using form = OpenForm()
            Assert.StartsWith("Purchase Return @ Demo Traders (ADMIN) Rel. ", form.Text)
            Assert.Equal(2, form.locadesc.Items.Count)
            Assert.True(form.cmdNew.Enabled)
            Assert.False(form.cmdSav.Enabled Or form.cmdRev.Enabled Or form.cmdEdt.Enabled Or form.cmdDel.Enabled Or form.cmdPrvw.Enabled Or form.cmdPrnt.Enabled)
            Assert.False(form.cmdSwBranch.Visible)
        End Using
    End Sub
End Class
