Imports MySql.Data.MySqlClient

''' <summary>GenrGLLink for voucher types that other forms of the suite post.</summary>
Public Class GlLinkTests
    ''' <summary>
    ''' Posting the same transfer twice leaves one link row: debit P100, credit B2, the line's 40. A
    ''' rerun therefore replaces the link rather than appending to it.
    ''' </summary>
    <Fact>
    Public Sub RegeneratedTransferLinksReplaceTheOldOnes()
        ResetDatabase(Seed.Masters.Concat({"insert into glmast (brancode,vochtype,vochno,tobrancode,corrcode,iscancel) values (2,'INT','T1',1,'B2',0)",
                                           "insert into ictran (brancode,vochtype,vochno,tranno,itemcode,netamnt,iscancel) values (1,'INT','T1',1,1001,40,0)"}).ToArray())
        ' sYearTag is shared global state that another test sets to "25", so it is cleared before
        ' posting.
        sYearTag = ""
        GenrGLLink(1, "INT_ADD", "T1")
        GenrGLLink(1, "INT_ADD", "T1")
        Assert.Equal("P100|B2|40|1", Scalar("select concat_ws('|',max(dracctcode),max(cracctcode),max(dramount),count(*)) from gltranlink"))
    End Sub

    <Fact>
    Public Sub ConsumptionLinkSumsTheLinesUnderFullGroupBy()
        ResetDatabase(Seed.Masters.Concat({"update icitemctrl set conscode='C200'",
                                           "insert into ictran (brancode,vochtype,vochno,tranno,itemcode,costamnt,iscancel) values (1,'DSP','D1',1,1001,-40,0),(1,'DSP','D1',2,1002,60,0)"}).ToArray())
        sYearTag = ""
        Dim mode As String = Scalar("select @@global.sql_mode")
        ' ONLY_FULL_GROUP_BY is appended to the server's global mode. Pools are cleared so the
        ' posting opens new connections that pick up the stricter mode.
        exec_sql(dsnCompType, dsnCompStr, "set global sql_mode=@p0", mode & ",ONLY_FULL_GROUP_BY")
        MySqlConnection.ClearAllPools()
        Try
            Using dialogs As New Dialogs()
                GenrGLLink(1, "DSP", "D1")
                Assert.Empty(dialogs.Messages)
            End Using
        Finally
            ' Restoring the old mode and clearing the pools again stops later tests inheriting the
            ' strict mode, even when the posting throws.
            exec_sql(dsnCompType, dsnCompStr, "set global sql_mode=@p0", mode)
            MySqlConnection.ClearAllPools()
        End Try
        ' A single row results: C200 debited and P100 credited for 100, which is 40 plus 60, the
        ' sizes of the two cost amounts.
        Assert.Equal("C200|P100|100", Scalar("select group_concat(concat_ws('|',dracctcode,cracctcode,dramount)) from gltranlink"))
    End Sub
End Class
