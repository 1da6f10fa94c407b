' Recomputes the voucher totals from the line grid, looks up stock and unit details for the
' current item, and renders a voucher either through a Crystal report or as an HTML quotation
' page. RefrTotal is the hub: deleting a grid row calls it, and so does editing cartamnt, invdiscp
' or invdisca while AddMode is 1 or more. It writes the total text boxes that the HTML builder
' later reads for its footer rows. AddMode gates behaviour across handlers: the branch switch
' works only below 1, the copy handler moves it from 0 to 1, and choosing an uninvoiced voucher
' sets it back to 0 before reloading. Database reads go through getdata with SQL built by
' concatenation, and year-specific table names carry the sYearTag suffix.
Partial Public Class POUpdtPRT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After each RefrTotal pass this equals the number of grid rows walked, counting up from 0, so
    ''' three rows leave it at 3.
    ''' </summary>
    Dim mtranno As Integer
    ''' <summary>
    ''' Line rows that ConvertToHtmlFile_with_Images walks to build its item table; RefrPrnt
    ''' declares its own local dtTable, so filling that one leaves this field as it was.
    ''' </summary>
    Dim dtTable As DataTable

    Private Sub DataGridView1_UserDeletedRow(sender As Object, _
        e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        ' Totals are rebuilt after the row is gone, so the removed row's values drop out of every
        ' sum.
        RefrTotal()
    End Sub

    Private Sub RefrTotal()
        ' With Resume Next, a step that raises an error, such as a missing column name, is skipped
        ' and the remaining sums still run.
        On Error Resume Next
        ' Every total is reset to 0 first because the loop adds onto the current text; without
        ' this, each call would add the grid on top of the previous totals.
        tqty.Text = 0
        tamount.Text = 0
        tdiscamnt.Text = 0
        tstaxamnt.Text = 0
        gnetamnt.Text = 0
        mtranno = 0

        ' Rows.Count covers every row in the grid; Val turns a non-numeric cell into 0, so such a
        ' row adds nothing to the sums but still counts in mtranno.
        Dim n As Integer = DataGridView1.Rows.Count - 1
        For i As Integer = 0 To n
            mtranno = mtranno + 1
            ' Each sum runs through the text box: Val parses the running text, the cell is added,
            ' and the result is written back as text; Val reads only the leading number, so a text
            ' of 12abc counts as 12.
            tqty.Text = Val(tqty.Text) + Val(DataGridView1.Rows(i).Cells("qty").Value)
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(i).Cells("amount").Value)
            tdiscamnt.Text = Val(tdiscamnt.Text) + Val(DataGridView1.Rows(i).Cells("discamnt").Value)
            tstaxamnt.Text = Val(tstaxamnt.Text) + Val(DataGridView1.Rows(i).Cells("staxamnt").Value)
        Next
        ' Net before invdisca and cartamnt is amount minus discount plus tax, so 1000 - 100 + 50
        ' gives 950.
        gnetamnt.Text = Val(tamount.Text) - Val(tdiscamnt.Text) + Val(tstaxamnt.Text)
        ' invdisca is recalculated only when invdiscp is non-zero; with invdiscp at 0 the amount
        ' already in invdisca is kept, so a directly typed amount still applies.
        If Val(invdiscp.Text) <> 0 Then
            Dim mNetAmount As Double = Val(gnetamnt.Text)
            Dim calcinvdisca As Double = 0
            ' Math.Round with 0 digits rounds an exact .5 to the even neighbour, so 12.5 becomes
            ' 12 and 13.5 becomes 14.
            calcinvdisca = Math.Round(mNetAmount * calcDiv(Val(invdiscp.Text), 100), 0)
            ' Writing invdisca raises invdisca_TextChanged when the text changes, and in add mode
            ' that handler calls RefrTotal again; the nested pass computes the same discount from
            ' the same inputs.
            invdisca.Text = calcinvdisca
        End If
        ' Worked through: gnetamnt 950 minus invdisca 50 gives tnetamnt 900, and adding cartamnt
        ' 20 gives nnetamnt 920.
        tnetamnt.Text = Val(gnetamnt.Text) - Val(invdisca.Text)
        nnetamnt.Text = Val(tnetamnt.Text) + Val(cartamnt.Text)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Fills GridStock with the item's stock per branch and location as of the voucher date, then
    ''' copies pack size and units from the item master into the form. Each movement adds qty
    ''' multiplied by drcrsign, with nulls taken as 0, so drcrsign decides whether a row adds or
    ''' subtracts.
    ''' </summary>
    Private Sub ShowStock()
        mQuery = "select a.brancode,a.locacode,b.LocaDesc as StoreName,sum(isnull(a.qty,0)*isnull(a.drcrsign,0)) as Stock "
        ' The left join keeps a location's stock even when icloca has no matching row, leaving
        ' StoreName null.
        mQuery = mQuery & "from (ictran" & sYearTag & " a left join icloca b on b.locacode=a.locacode) "
        ' Only rows with iscancel null or not above 0 and stcktran equal to 1 count; Val on
        ' itemcode makes a blank or non-numeric code compare as 0.
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.stcktran=1 and a.itemcode=" & Val(itemcode.Text) & " "
        ' The date cut-off is inclusive and formatted with sDtQuery, so movements dated after the
        ' voucher are left out.
        mQuery = mQuery & "and a.vochdate<='" & Format(vochdate.Value, sDtQuery) & "' "
        mQuery = mQuery & "group by a.brancode,a.locacode,b.locadesc order by a.brancode,a.locacode "
        Dim dtGridStock As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        GridStock.DataSource = dtGridStock
        GridStock.Refresh()
        With Me.GridStock
            ' The code columns stay in the data source but are hidden, leaving only store name and
            ' stock on screen.
            .Columns("brancode").Visible = False
            .Columns("locacode").Visible = False
            .Columns("StoreName").Width = 150
            .Columns("Stock").Width = 100
        End With

        mQuery = "Select a.* "
        mQuery = mQuery & "from icitems" & sYearTag & " a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
        mQuery = mQuery & "and a.itemcode=" & Val(itemcode.Text) & " "
        Dim dtList As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        ' When the item is missing, cancelled or inactive, the method returns with the pack fields
        ' still holding their earlier values.
        If dtList.Rows.Count <= 0 Then Exit Sub
        If IsDBNull(dtList.Rows(0)("itemcode")) = True Then Exit Sub
        ' Each field is copied only when not null, so a null in the master leaves that box
        ' unchanged rather than blanking it.
        If IsDBNull(dtList.Rows(0)("packsize")) = False Then
            packsize.Text = Val(dtList.Rows(0)("packsize"))
        End If
        If IsDBNull(dtList.Rows(0)("measunit")) = False Then
            measunit.Text = Trim(dtList.Rows(0)("measunit"))
        End If
        If IsDBNull(dtList.Rows(0)("pkngunit")) = False Then
            pkngunit.Text = Trim(dtList.Rows(0)("pkngunit"))
        End If
        On Error GoTo 0
    End Sub

    Private Sub cmdSwBranch_Click(sender As Object, e As System.EventArgs) Handles cmdSwBranch.Click
        ' Branch switching runs only while AddMode is below 1, so an entry in progress cannot move
        ' to another branch.
        If AddMode < 1 Then
            Dim xCode As String = ""
            xCode = HelpShow("brancode", Me.Name, brancode.Text, "brancode", sBranCode, "")
            ' A blank result from HelpShow leaves the branch as it is; otherwise locations are
            ' rebound for the new branch before InitReco runs.
            If Len(Trim(xCode)) > 0 Then
                brancode.Text = xCode
                BindLocations()
                InitReco()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This menu item, ExitToolStripMenuItem and cmdExt all do the same thing: they close the form.
    ''' </summary>
    Private Sub ExitToolStripMenuItem2_Click(sender As Object, e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub cmdext_Click(sender As Object, e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the voucher identified by brancode, vochtype and vochno with its lines and passes it
    ''' to the POPrntPUR report for viewing or printing.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        TabControl1.SelectedTab = TabPage1
        Me.Cursor = Cursors.AppStarting
        ' Company details enter as quoted literal columns, so they repeat on every line row;
        ' doubling single quotes keeps an apostrophe in a value from ending the SQL literal.
        Dim mQuery As String = "select '" & Replace(scompnameprint, "'", "''") & "' as distname,"
        mQuery = mQuery & "'" & Replace(sCompaddr, "'", "''") & "' as distaddr,'" & Replace(sComptelno, "'", "''") & "' as disttel,"
        mQuery = mQuery & "'" & Replace(sCompUrl, "'", "''") & "' as url,'" & Replace(sCompemailid, "'", "''") & "' as emailid,"
        mQuery = mQuery & "'" & Replace(sCompgstno, "'", "''") & "' as sregno,'" & Replace(sCompntnno, "'", "''") & "' as ntnno,"
        mQuery = mQuery & "a.vochtype,a.vochno,a.vochdate,a.refno,a.refdate,a.remarks,a.remarksheading,"
        mQuery = mQuery & "a.corrcode as PrtyCode,c.acctdesc as PrtyDesc,"
        mQuery = mQuery & "a.prtyname as PrtyName,"
        ' address is selected twice, as address1 and prtyaddr, so the report receives both field
        ' names with the same text.
        mQuery = mQuery & "a.address as address1,a.address as prtyaddr,a.telno as PrtyTel,c.strno as PrtyGST,"
        mQuery = mQuery & "b.tranno,b.locacode,b.itemcode,d.itemdesc,d.packsize,d.pkngunit,d.measunit,"
        mQuery = mQuery & "g.branddesc as itembrand,isnull(b.qty,0) as qty,isnull(b.qtyc,0) as qtyc,isnull(b.qtyp,0) as qtyp,"
        mQuery = mQuery & "b.rate,b.amount,b.discpct,b.discamnt,b.staxpct,b.staxamnt,b.netamnt,b.itemremarks,"
        mQuery = mQuery & "b.invdiscp,b.invdisca,a.cartamnt,"
        mQuery = mQuery & "a.shipterms,a.shipmethod,a.payterms,a.deliverydate,a.deliveryplace "
        ' glmast supplies the header and ictran the lines; the left joins keep a header that has
        ' no lines, giving one row whose line columns are null.
        mQuery = mQuery & "from ((((glmast" & sYearTag & " a "
        mQuery = mQuery & "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
        mQuery = mQuery & "left join glaccts" & sYearTag & " c on c.brancode=a.brancode and c.acctcode=a.corrcode) "
        mQuery = mQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        mQuery = mQuery & "left join icitembrands g on g.brandcode=d.brandcode) "
        ' vochtype and vochno are quoted with doubled quotes while brancode goes through Val, so a
        ' blank branch matches 0.
        mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery & "and a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "
        mQuery = mQuery & "and a.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        mQuery = mQuery & "order by b.tranno"
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        ' The cursor is reset before the message, so the form does not stay on the busy cursor
        ' when nothing is found.
        If dtTable.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim xCompname As String = Trim(scompnameprint)

        ' Parameter slots 0 to 2 take the trimmed company name and the numeric invdiscp and
        ' invdisca from the form, not from the query, so they reflect the screen at print time.
        Dim oDS As New POPrntPUR
        oDS.SetDataSource(dtTable)
        oDS.SetParameterValue(0, xCompname)
        oDS.SetParameterValue(1, Val(invdiscp.Text))
        oDS.SetParameterValue(2, Val(invdisca.Text))
        Me.Cursor = Cursors.Default
        ' When the viewer is shown, neither frmReport nor oDS is disposed here.
        Dim frmReport As New ShowReport
        With frmReport
            .CrystalReportViewer1.ReportSource = oDS
            ' 1 opens the viewer. Any other value prints directly, and the viewer form is never
            ' shown but disposed with the report after printing.
            If destout = 1 Then
                .Show()
            Else
                .CrystalReportViewer1.PrintReport()
                .Dispose()
                oDS.Dispose()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a complete HTML page: a header block from the form's text boxes, one table row per
    ''' line in the class dtTable, three footer rows from the form's totals, and two signature
    ''' lines. The header reads the form and the lines read dtTable, so both must describe the same
    ''' voucher for the page to agree.
    ''' </summary>
    Private Function ConvertToHtmlFile_with_Images() As String
        Dim sbHtml As System.Text.StringBuilder = New System.Text.StringBuilder()
        sbHtml.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        sbHtml.Append("<head>")
        sbHtml.Append("<title>")
        sbHtml.Append("</title>")

        sbHtml.Append("<style>")
        sbHtml.Append("p.ex1 {")
        sbHtml.Append("padding-bottom: 25px;")
        sbHtml.Append("}")

        sbHtml.Append("</style>")

        sbHtml.Append("</head>")
        sbHtml.Append("<body>")

        sbHtml.Append("<br />")
        ' Text values are HTML-encoded before they go into the markup.
        sbHtml.Append("<center><h1>" & System.Net.WebUtility.HtmlEncode(scompnameprint) & "</center></h1>")
        sbHtml.Append("<center><h3>Quotation</center></h3>")
        sbHtml.Append("</p>")
        sbHtml.Append("</p>")

        sbHtml.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td width='90px' align='left' valign='top'>Customer :</td>")
        sbHtml.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append(System.Net.WebUtility.HtmlEncode(corrcode.Text))
        sbHtml.Append("</td>")
        sbHtml.Append("<td width='90px' align='left' valign='top'>Quotation :</td>")
        sbHtml.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append(System.Net.WebUtility.HtmlEncode(vochtype.Text + " - " + vochno.Text))
        sbHtml.Append("</td>")
        sbHtml.Append("<td width='90px' align='right' valign='top'>Date :</td>")
        sbHtml.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        ' The date uses the fixed dd-MMM-yyyy pattern rather than sDtQuery, and the month
        ' abbreviation comes from the current culture.
        sbHtml.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("<tr></tr>")
        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td width='90px' align='left' valign='top'>Name :</td>")
        sbHtml.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append(System.Net.WebUtility.HtmlEncode(prtyname.Text))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td width='90px' align='left' valign='top'>Address :</td>")
        ' Nothing is written into the Address cell, so the page shows that box empty.
        sbHtml.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td width='90px' align='left' valign='top'>Contact # :</td>")
        sbHtml.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append(System.Net.WebUtility.HtmlEncode(telno.Text))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("</table>")
        sbHtml.Append("</p>")
        sbHtml.Append("</p>")
        sbHtml.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        sbHtml.Append("style='border: solid 1px Silver; font-size: x-small;'>")

        sbHtml.Append("<tr align='center' valign='top'>")
        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("S.No.")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Item_Code")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Item_Description")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Picture")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Qty")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Unit_Price")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Disc%")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Net Price")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("<strong>")
        sbHtml.Append("Amount")
        sbHtml.Append("</strong>")
        sbHtml.Append("</td>")

        sbHtml.Append("</tr>")

        ' With an empty table n is -1 and the loop body never runs, so only the header row and the
        ' footers appear.
        Dim n As Integer = dtTable.Rows.Count - 1
        For i As Integer = 0 To n
            sbHtml.Append("<tr align='left' valign='top'>")
            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            ' Code and numeric values are appended as objects, so they go in as their ToString
            ' text without HTML encoding, unlike the description and brand.
            sbHtml.Append(dtTable.Rows(i)("tranno"))
            sbHtml.Append("</td>")
            sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(dtTable.Rows(i)("itemcode"))
            sbHtml.Append("</td>")
            sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(System.Net.WebUtility.HtmlEncode(Convert.ToString(dtTable.Rows(i)("itemdesc"))))
            ' The brand text follows the description with no separator between them.
            sbHtml.Append(System.Net.WebUtility.HtmlEncode(Convert.ToString(dtTable.Rows(i)("itembrand"))))
            sbHtml.Append("</td>")
            ' The Picture column has no image to show, so its cell stays empty.
            sbHtml.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append("</td>")

            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(dtTable.Rows(i)("qty"))
            sbHtml.Append("</td>")
            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(dtTable.Rows(i)("rate"))
            sbHtml.Append("</td>")

            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(dtTable.Rows(i)("discpct"))
            sbHtml.Append("</td>")

            Dim mNetPrice As Double = 0

            ' Net unit price is the rate when discpct is null or 0; otherwise it is the rate less
            ' the rate scaled by calcDiv of discpct and 100.
            If IsDBNull(dtTable.Rows(i)("discpct")) = True Then
                mNetPrice = Val(dtTable.Rows(i)("rate"))
            ElseIf Val(dtTable.Rows(i)("discpct")) <> 0 Then
                mNetPrice = Val(dtTable.Rows(i)("rate")) - Val(dtTable.Rows(i)("rate")) * calcDiv(Val(dtTable.Rows(i)("discpct")), 100)
            Else
                mNetPrice = Val(dtTable.Rows(i)("rate"))
            End If

            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            ' Unit prices are rounded to four decimals, while the footer totals use two.
            sbHtml.Append(Math.Round(mNetPrice, 4))
            sbHtml.Append("</td>")

            sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sbHtml.Append(dtTable.Rows(i)("amount"))
            sbHtml.Append("</td>")
            sbHtml.Append("</tr>")
        Next

        ' Each footer row leaves its first seven cells empty, so the label sits under Net Price
        ' and the value under Amount in the nine-column table.
        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("Sub Total : ")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        ' Totals come from the text boxes that RefrTotal fills, not from dtTable, so the page
        ' shows whatever totals the form holds when it is built.
        sbHtml.Append(Math.Round(Val(tamount.Text), 2))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")

        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("Discount : ")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append(Math.Round(Val(tdiscamnt.Text), 2))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")

        sbHtml.Append("<tr align='left' valign='top'>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        sbHtml.Append("Gross Amount : ")
        sbHtml.Append("</td>")
        sbHtml.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        ' Gross Amount is Sub Total minus Discount, so 1000 - 100 gives 900; tax, invdisca and
        ' cartamnt are not included.
        sbHtml.Append(Math.Round(Val(tamount.Text) - Val(tdiscamnt.Text), 2))
        sbHtml.Append("</td>")
        sbHtml.Append("</tr>")

        sbHtml.Append("</table>")

        sbHtml.Append("<br />")
        sbHtml.Append("<br />")
        sbHtml.Append("<br />")
        sbHtml.Append("<br />")
        ' Two ruled lines sit above the Accounts and Sales captions as signature spaces.
        sbHtml.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size: small;'>")
        sbHtml.Append("<tr align='center' valign='top'>")
        sbHtml.Append("<td width='200px' align='left' valign='top' ><hr style='border: 1px solid black;'/></td>")
        sbHtml.Append("<td width='200px' align='right' valign='top' ><hr style='border: 1px solid black;'/></td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("<tr align='center' valign='top'>")
        sbHtml.Append("<td width='200px' align='left' valign='top' >Accounts</td>")
        sbHtml.Append("<td width='200px' align='right' valign='top' >Sales</td>")
        sbHtml.Append("</tr>")
        sbHtml.Append("</table>")

        sbHtml.Append("<br />")
        sbHtml.Append("<br />")
        sbHtml.Append("</body>")
        sbHtml.Append("</html>")

        Return sbHtml.ToString()
    End Function

    Private Sub corrcode_TextChanged(sender As System.Object, e As System.EventArgs) Handles corrcode.TextChanged
    End Sub

    Private Sub cartamnt_TextChanged(sender As System.Object, e As System.EventArgs) Handles cartamnt.TextChanged
        ' Totals follow edits only while AddMode is 1 or more, so text set while AddMode is 0
        ' leaves the totals as they are.
        If AddMode >= 1 Then
            RefrTotal()
        End If
    End Sub

    Private Sub invdiscp_TextChanged(sender As Object, e As System.EventArgs) Handles invdiscp.TextChanged
        ' Changing the percentage recomputes invdisca through RefrTotal whenever the new invdiscp
        ' is non-zero.
        If AddMode >= 1 Then
            RefrTotal()
        End If
    End Sub

    Private Sub invdisca_TextChanged(sender As Object, e As System.EventArgs) Handles invdisca.TextChanged
        ' When invdiscp is non-zero, this pass recomputes invdisca from the percentage, replacing
        ' the amount that was just typed.
        If AddMode >= 1 Then
            RefrTotal()
        End If
    End Sub

    Private Sub cmdCopy_Click(sender As System.Object, e As System.EventArgs)
        TabControl1.SelectedTab = TabPage1
        ' VariantType.Empty is 0 and VariantType.Null is 1, so AddMode moves from 0 to 1 only when
        ' it was 0; any other mode is kept.
        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            ' vochno is set to **NEW** before ActiForm runs.
            vochno.Text = "**NEW**"
        End If
        ActiForm()
    End Sub

    Private Sub cmdViewUnInvoiced_Click(sender As System.Object, e As System.EventArgs) Handles cmdFind.Click
        TabControl1.SelectedTab = TabPage1
        ' Clearing sHelpSele before the dialog means only a value set during this dialog counts as
        ' a choice.
        sHelpSele = False
        Dim frmFind As New FindUnInvoiced
        With frmFind
            ' The finder starts with this form's vochtype and brancode.
            .vochtype.Text = vochtype.Text
            .brancode.Text = brancode.Text
            .ShowDialog()
        End With
        If sHelpSele = True Then
            Dim xCode As String = ""
            xCode = sHelpText
            ' A blank sHelpText ends the handler and keeps the current voucher.
            If Len(Trim(xCode)) = 0 Then Exit Sub
            vochno.Text = xCode
            ' AddMode returns to 0 (VariantType.Empty) before InitReco loads the chosen vochno,
            ' which reopens the branch switch and stops the TextChanged handlers from
            ' recalculating.
            AddMode = VariantType.Empty
            InitReco()
        End If
    End Sub

End Class
