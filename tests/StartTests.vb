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
            form.cmdNew.PerformClick()
            form.corrcode.Focus()
            Dim enter = Message.Create(form.corrcode.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
            Assert.True(form.GetType().GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {enter, Keys.Enter}))
        End Using
    End Sub

    <Fact>
    Public Sub AccessFlagsAndTheLinkedDocumentApply()
        ResetDatabase("insert into adsetup values (1,'Head Office')", "insert into icloca values (1,1,'Main Store','MS',0,0)",
                      "insert into glmast (brancode,vochtype,vochno,corrcode,iscancel) values (1,'PRT','MS26-0007','V001',0)")
        Using form = OpenForm(access:="0111", linkDoc:="MS26-0007")
            Assert.False(form.cmdNew.Enabled)
            Assert.Equal({"MS26-0007", "V001"}, {form.vochno.Text, form.corrcode.Text})
            Assert.True(form.cmdEdt.Enabled)
        End Using
    End Sub
End Class
