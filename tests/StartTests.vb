''' <summary>
''' Tests how the purchase-return form starts. Each test remakes the test database with a few seed
''' rows, opens the form through OpenForm and checks its title, store list, button states and focus.
''' The second test passes access flags and a linked document to OpenForm.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub FormOpensInBrowseModeWithTheBranchStores()
        ResetDatabase("insert into adsetup values (1,'Head Office')",
                      "insert into icloca values (1,1,'Main Store','MS',0,0),(1,2,'Second Store','SS',0,0)")
        Using form = OpenForm()
            Assert.StartsWith("Purchase Return @ Demo Traders (ADMIN) Rel. ", form.Text)
            ' The two icloca rows for branch 1 should give two entries.
            Assert.Equal(2, form.locadesc.Items.Count)
            Assert.True(form.cmdNew.Enabled)
            Assert.False(form.cmdSav.Enabled Or form.cmdRev.Enabled Or form.cmdEdt.Enabled Or form.cmdDel.Enabled Or form.cmdPrvw.Enabled Or form.cmdPrnt.Enabled)
            ' A single adsetup row makes snoofbranches 1 in OpenForm.
            Assert.False(form.cmdSwBranch.Visible)
            form.cmdNew.PerformClick()
            ' Enter in a text box moves to the next field; keys pass ProcessCmdKey only in the
            ' program's message loop (Application.Run), not in DoEvents.
            form.refno.Focus()
            SendKeys.Send("{ENTER}")
            Dim loopRun As New ApplicationContext
            ' The 300 ms tick ends Application.Run after the queued Enter has been handled;
            ' without it the loop would never return.
            Using stopper As New Timer With {.Interval = 300, .Enabled = True}
                AddHandler stopper.Tick, Sub() loopRun.ExitThread()
                Application.Run(loopRun)
            End Using
            Assert.Same(form.remarks, form.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub AccessFlagsAndTheLinkedDocumentApply()
        ResetDatabase("insert into adsetup values (1,'Head Office')", "insert into icloca values (1,1,'Main Store','MS',0,0)",
                      "insert into glmast (brancode,vochtype,vochno,corrcode,iscancel) values (1,'PRT','MS26-0007','V001',0)")
        ' Access starts with 0 and the linked voucher matches the glmast row, so the form should
        ' load it.
        Using form = OpenForm(access:="0111", linkDoc:="MS26-0007")
            Assert.False(form.cmdNew.Enabled)
            Assert.Equal({"MS26-0007", "V001"}, {form.vochno.Text, form.corrcode.Text})
            Assert.True(form.cmdEdt.Enabled)
        End Using
    End Sub
End Class
