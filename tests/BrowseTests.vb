''' <summary>
''' Exercises the return form's finders and navigation against freshly reset data. Each test opens
''' the form and queues dialog answers: a pick, a close or a callback. Each answer goes to the next
''' dialog the form raises, in order. A click that opens no dialog must therefore leave its answer
''' for a later one, and the vendor test relies on that before New is pressed. Assertions read the
''' form's text boxes after clicks and key presses are sent straight to its controls.
''' </summary>
Public Class BrowseTests
    ''' <summary>
    ''' Before New the vendor button is disabled, so neither its click nor F2 uses an answer. After
    ''' New the button takes V001 and F2 takes V002. The last finder closes without a pick, so V002
    ''' and its name and phone stay.
    ''' </summary>
    <Fact>
    Public Sub VendorIsPickedWithTheButtonOrF2()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm(), dialogs As New Dialogs(Pick("V001"), Pick("V002"), New Action(Of Form)(Sub(f) f.Close()))
            form.h_corrcode.PerformClick()
            Assert.False(form.h_corrcode.Enabled)
            Raise(form.corrcode, "OnKeyDown", New KeyEventArgs(Keys.F2))
            form.cmdNew.PerformClick()
            form.h_corrcode.PerformClick()
            Assert.Equal({"V001", "Acme Traders", "555-0101"}, {form.corrcode.Text, form.prtyname.Text, form.telno.Text})
            Raise(form.corrcode, "OnKeyDown", New KeyEventArgs(Keys.F2))
            Assert.Equal({"V002", "Beta Supplies", "555-0102"}, {form.corrcode.Text, form.prtyname.Text, form.telno.Text})
            form.h_corrcode.PerformClick()
            Assert.Equal("V002", form.corrcode.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The first switch is answered by closing, so branch 1 stays. The second picks branch 2, which
    ''' also reloads the store description for that branch.
    ''' </summary>
    <Fact>
    Public Sub SwitchBranchReloadsTheFormForThePickedBranch()
        ResetDatabase(Seed.Masters)
        Using form = OpenForm(), dialogs As New Dialogs(New Action(Of Form)(Sub(f) f.Close()), Pick("2"))
            Assert.True(form.cmdSwBranch.Visible)
            form.cmdSwBranch.PerformClick()
            Assert.Equal("1", form.brancode.Text)
            form.cmdSwBranch.PerformClick()
            Assert.Equal("2", form.brancode.Text)
            Assert.Equal("City Store", form.locadesc.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Four branch-1 returns, the fourth cancelled, and one branch-2 return. The finder, navigation
    ''' and load tests all read this set.
    ''' </summary>
    Private Const ThreeReturns As String = "insert into glmast (brancode,vochtype,vochno,vochdate,corrcode,prtyname,docstatus,iscancel) values " &
        "(1,'PRT','MS26-0001','2026-12-01','V001','Acme Traders','OPEN',0),(1,'PRT','MS26-0002','2026-12-02','V002','Beta Supplies','OPEN',0)," &
        "(1,'PRT','MS26-0003','2026-12-03','V001','Acme Traders','OPEN',0),(1,'PRT','MS26-0004','2026-12-04','V001','Acme Traders','OPEN',1),(2,'PRT','CS26-0001','2026-12-01','V009','Branch Two Vendor','OPEN',0)"

    ''' <summary>
    ''' The finder lists only branch 1's uncancelled returns and narrows them as "0002" is typed.
    ''' Closing it loads nothing. The second find loads MS26-0002, whose single line gives net 30.
    ''' </summary>
    <Fact>
    Public Sub FindListsTheBranchOpenReturnsAndLoadsThePick()
        ResetDatabase(Seed.Masters.Concat({ThreeReturns, "insert into ictran (brancode,vochtype,vochno,tranno,itemcode,qty,amount,netamnt) values (1,'PRT','MS26-0002',1,1002,3,30,30)"}).ToArray())
        Dim listed As String = ""
        Dim filtered As String = ""
        Dim look As Action(Of Form) = Sub(f As Form)
                       Dim grid As DataGridView = f.Controls.Find("FindGrid", True)(0)
                       listed = String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
                       CType(f.Controls.Find("findvoch", True)(0), TextBox).Text = "0002"
                       filtered = String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
                       f.Close()
                   End Sub
        Using form = OpenForm(), dialogs As New Dialogs(look, Pick("MS26-0002"))
            form.cmdFind.PerformClick()
            Assert.Equal({"MS26-0001,MS26-0002,MS26-0003", "MS26-0002", ""}, {listed, filtered, form.vochno.Text})
            form.cmdFind.PerformClick()
            Assert.Equal({"MS26-0002", "V002", "30"}, {form.vochno.Text, form.corrcode.Text, form.gnetamnt.Text})
        End Using
    End Sub

    ''' <summary>
    ''' From MS26-0002, Next reaches MS26-0003, then stops at the cancelled MS26-0004. Four Prev
    ''' clicks stop at MS26-0001 and never reach the branch-2 return.
    ''' </summary>
    <Fact>
    Public Sub PreviousAndNextStepThroughTheReturnsInNumberOrder()
        ResetDatabase(Seed.Masters.Concat({ThreeReturns}).ToArray())
        Using form = OpenForm(linkDoc:="MS26-0002")
            form.cmdNext.PerformClick()
            Assert.Equal("MS26-0003", form.vochno.Text)
            form.cmdNext.PerformClick()
            form.cmdNext.PerformClick()
            Assert.Equal("MS26-0004", form.vochno.Text)
            form.cmdPrev.PerformClick()
            form.cmdPrev.PerformClick()
            form.cmdPrev.PerformClick()
            form.cmdPrev.PerformClick()
            Assert.Equal("MS26-0001", form.vochno.Text)
        End Using
    End Sub
End Class
