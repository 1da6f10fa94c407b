Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared test set-up: a fresh database made from src/schema.sql, the settings the shipped
''' App.config gives, and the real form shown as the program shows it.
''' </summary>
Public Module TestHelpers
    Public Const Server As String = "Server=127.0.0.1;Port=3307;Uid=root;Pwd=;SslMode=None"

    ''' <summary>Drops and remakes the test database, then runs the given SQL in it.</summary>
    Public Sub ResetDatabase(ByVal ParamArray rows() As String)
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(SourceDir(), "schema.sql"))
        Using connection As New MySqlConnection(Server)
            connection.Open()
            Call New MySqlCommand("drop database if exists poupdtprt_test; create database poupdtprt_test; use poupdtprt_test;" & schema & String.Join(";", rows), connection).ExecuteNonQuery()
        End Using
        dsnCompStr = Server & ";Database=poupdtprt_test"
    End Sub

    Public Function SourceDir() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.File.Exists(IO.Path.Combine(dir, "src", "schema.sql"))
            dir = IO.Path.GetDirectoryName(dir.TrimEnd(IO.Path.DirectorySeparatorChar))
        End While
        Return IO.Path.Combine(dir, "src")
    End Function

    ''' <summary>One value of a query on the test database.</summary>
    Public Function Scalar(ByVal sql As String) As String
        Return getitem(dsnCompType, dsnCompStr, sql)
    End Function

    ''' <summary>Sets the settings as the shipped App.config does, shows the form and returns it.</summary>
    Public Function OpenForm(Optional ByVal access As String = "1111", Optional ByVal linkDoc As String = "", Optional ByVal docType As String = "PRT") As POUpdtPRT
        sYearTag = "" : sUserId = "ADMIN" : sBranCode = "1" : sAccess = access : sFormpara = docType
        sMenudesc = "Purchase Return" : sCompName = "Demo Traders" : scompnameprint = "Demo Traders (Pvt) Ltd"
        sDTDefaultFMT = "yyyy/MM/dd" : sDtQuery = "yyyy/MM/dd" : sdtqueryiso = "yyyy-MM-dd"
        sStockCheck = 1 : sLinkDoc = linkDoc : sSystChck = "2027-06-30" : sComponentPath = "."
        snoofbranches = Val(Scalar("select count(*) from adsetup"))
        Dim form As New POUpdtPRT
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Types text into a grid cell as a user does: select it, edit, leave it.</summary>
    Public Sub TypeCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    ''' <summary>New return with one line: item 1001, 3 packs and 5 loose, 10% discount.</summary>
    Public Function NewReturnWithLine(ByVal form As POUpdtPRT) As DataGridView
        form.cmdNew.PerformClick()
        form.BAdd1.PerformClick()
        Dim grid = form.DataGridView1
        TypeCell(grid, 0, "itemcode", "1001")
        TypeCell(grid, 0, "qtyc", "3")
        TypeCell(grid, 0, "qtyp", "5")
        TypeCell(grid, 0, "discpct", "10")
        Return grid
    End Function

    ''' <summary>Raises a control's protected event method (OnClick, OnKeyDown, ...).</summary>
    Public Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
    End Sub

    ''' <summary>A dialog answer: picks the row whose first column is code in a lookup or finder, then clicks its OK/Proceed.</summary>
    Public Function Pick(ByVal code As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim grid As DataGridView = dialog.Controls.Find("HelpGrid", True).Concat(dialog.Controls.Find("FindGrid", True)).First()
                   grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = code).Cells(0)
                   CType(dialog.Controls.Find("HelpOK", True).Concat(dialog.Controls.Find("FindNow", True)).First(), Button).PerformClick()
               End Sub
    End Function
End Module

''' <summary>Two branches, vendors, stores (one without prefix) and two items with their item control account.</summary>
Public Module Seed
    Public ReadOnly Masters() As String = {
        "insert into adsetup values (1,'Head Office'),(2,'City Branch')",
        "insert into glaccts (brancode,acctcode,acctdesc,telno) values (1,'V001','Acme Traders','555-0101'),(1,'V002','Beta Supplies','555-0102'),(2,'V009','Branch Two Vendor','555-0109')",
        "insert into icloca values (1,1,'Main Store','MS',0,0),(1,2,'No Prefix Store',null,0,0),(2,3,'City Store','CS',0,0)",
        "insert into icitemctrl (ctrlcode,purccode) values (1,'P100')",
        "insert into icitems values (1001,'Widget',12,'CTN','PCS',17,2.5,null,1,0,0),(1002,'Gadget',6,'BOX','PCS',17,10,null,1,0,0)"}
End Module

''' <summary>
''' Answers the dialogs a test's clicks open, so no run waits on one: a message box gets the next
''' queued DialogResult (OK when none is queued) and its text is kept in Messages; any other modal
''' form is handed to the next queued action, or closed.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Object)
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray queued() As Object)
        For Each answer In queued
            answers.Enqueue(answer)
        Next
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        timer.Stop()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
            If dialog.GetType().Name = "MessageBoxForm" Then
                Messages.Add(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog))
                dialog.DialogResult = If(answers.Count > 0 AndAlso TypeOf answers.Peek() Is DialogResult, answers.Dequeue(), DialogResult.OK)
            ElseIf answers.Count > 0 AndAlso TypeOf answers.Peek() Is Action(Of Form) Then
                CType(answers.Dequeue(), Action(Of Form))(dialog)
            Else
                dialog.Close()
            End If
        Next
        timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
