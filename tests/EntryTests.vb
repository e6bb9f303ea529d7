''' <summary>
''' Tests entry on ICUpdtINT: new, edit, copy, undo, row add and delete, quantity typing, the save
''' refusals, and GetCostRate on the seeded stock lines. A saved voucher is checked in the tables.
''' Each line is stored twice in ictran, credited ("C") in from-branch 1 and debited ("D") in
''' to-branch 2. Each branch gets one glmast row and one gltranlink row per line.
''' </summary>
Public Class EntryTests

    ''' <summary>
    ''' Lists the voucher's uncancelled INT lines as branch:item:qty:drcrtype, ordered by branch,
    ''' then tranno. The tag picks a year-tagged ictran. CDbl makes a stored 4 read as "4".
    ''' </summary>
    Private Shared Function Lines(ByVal vochno As String, Optional ByVal tag As String = "") As String()
        Return Query("select brancode,itemcode,qty,drcrtype from ictran" & tag & " where vochtype='INT' and vochno=? and iscancel=0 order by brancode,tranno", vochno).Rows.Cast(Of DataRow).
            Select(Function(r) CStr(r("brancode") & ":" & r("itemcode") & ":" & CDbl(r("qty")) & ":" & r("drcrtype"))).ToArray()
    End Function

    <Fact>
    Sub NewFillsRowsAndSavesBothBranches()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Assert.Equal("**NEW**", f.vochno.Text)
            Fill(f.tobrancode, "2")
            Fill(f.gltobranch, "1101001")
            Fill(f.glfmbranch, "1101002")
            AddRow(f, "101", "4")
            AddRow(f, "102", "10")
            Dim r As DataGridViewRow = f.DataGridView1.Rows(0)
            ' The rate is branch 1's cost for item 101, (2600 − 130) / (200 − 10) = 13, so 4 units
            ' come to 52.
            Assert.Equal("Steel Bolt M8|SB-M8|PCS|13|52", r.Cells("itemdesc").Value & "|" & r.Cells("refitemcode").Value & "|" & r.Cells("pkngunit").Value & "|" & r.Cells("rate").Value & "|" & r.Cells("amount").Value)
            Assert.Equal("14", f.tqty.Text)
            Assert.Empty(Answering(Sub() f.cmdSav.PerformClick()))
            Dim no As String = f.vochno.Text
            ' Numbers are yyMM plus a five-digit count, for example 2608 and 00001 giving
            ' 260800001.
            Assert.Matches("^" & Format(Now, "yyMM") & "\d{5}$", no)
            Assert.Equal({"1:101:4:C", "1:102:10:C", "2:101:4:D", "2:102:10:D"}, Lines(no))
            ' Each branch's glmast row keeps the other side's account as corrcode: 1101002
            ' (glfmbranch) in branch 1 and 1101001 (gltobranch) in branch 2. Both rows store
            ' to-branch 2 and from-branch 1.
            Assert.Equal({"1:1101002:2:1", "2:1101001:2:1"}, Query("select brancode,corrcode,tobrancode,fmbrancode from glmast where vochno=? order by brancode", no).Rows.Cast(Of DataRow).Select(Function(x) String.Join(":", x.ItemArray)))
            ' Branch 1 debits 1101002 and credits 1301001, and branch 2 the reverse. The line
            ' amounts are 52 and 40, the latter being 10 units of item 102 at 4.
            Assert.Equal({"1:1101002:1301001:52", "1:1101002:1301001:40", "2:1301001:1101001:52", "2:1301001:1101001:40"},
                         Query("select brancode,dracctcode,cracctcode,dramount from gltranlink where vochno=? order by brancode,tranno", no).Rows.Cast(Of DataRow).Select(Function(x) CStr(x(0) & ":" & x(1) & ":" & x(2) & ":" & CDbl(x(3)))))
            Assert.Equal(2, f.DataGridView1.Rows.Count)
            Assert.True(f.cmdEdt.Enabled)
        End Using
    End Sub

    <Fact>
    Sub EditReplacesTheLines()
        Using f As ICUpdtINT = OpenForm()
            Dim no As String = SaveNew(f, {"101", "2"})
            f.cmdEdt.PerformClick()
            SetCell(f, 0, "qty", "3")
            AddRow(f, "102", "1")
            ' The apostrophe must come back from glmast exactly as typed.
            f.glfmbranch.Text = "11'02"
            Assert.Empty(Answering(Sub() f.cmdSav.PerformClick()))
            Assert.Equal(no, f.vochno.Text)
            Assert.Equal({"1:101:3:C", "1:102:1:C", "2:101:3:D", "2:102:1:D"}, Lines(no))
            ' Four rows, two lines times two branches, mean the old gltranlink rows were replaced,
            ' not added to.
            Assert.Equal(4, Query("select * from gltranlink where vochno=?", no).Rows.Count)
            Assert.Equal("11'02", Query("select glfmbranch from glmast where brancode=1 and vochno=?", no).Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Sub YearTaggedTablesHoldTheVoucher()
        Using f As ICUpdtINT = OpenForm()
            ' The y27 tables are copies of the plain ones made after sYearTag is set, so every
            ' query built with sYearTag reads and writes them.
            sYearTag = "y27"
            exec_sql(dsnCompType, dsnCompStr, String.Join(";", {"glmast", "ictran", "gltran", "gltranlink", "glaccts", "icitems", "icitemctrl"}.Select(Function(t) "drop table if exists " & t & "y27;create table " & t & "y27 as select * from " & t)))
            Dim no As String = SaveNew(f, {"101", "2"})
            Assert.Equal({"1:101:2:C", "2:101:2:D"}, Lines(no, "y27"))
            Assert.Equal(1, f.DataGridView1.Rows.Count)
            ' A line too large to store: the old lines stay in force.
            f.cmdEdt.PerformClick()
            AddRow(f, "102", "1000000000000000")
            ' The save shows a single message, answered OK.
            Assert.Single(Answering(Sub() f.cmdSav.PerformClick(), Click("OK")))
            Assert.Equal({"1:101:2:C", "2:101:2:D"}, Lines(no, "y27"))
            ' Undo, cancel and reload through Find show the cancelled mark in the tagged tables as
            ' well.
            f.cmdRev.PerformClick()
            Answering(Sub() f.cmdDel.PerformClick(), Click("Yes"), Click("OK"))
            Answering(Sub() f.cmdFind.PerformClick(), Pick(no))
            Assert.True(f.isCancel.Visible)
        End Using
    End Sub

    <Fact>
    Sub CopySavesANewVoucherWithTheSameRows()
        Using f As ICUpdtINT = OpenForm("260800001")
            ' Copy, then save, gives a new number holding the same lines, and leaves the source
            ' voucher's lines as they were.
            f.cmdCopy.PerformClick()
            Assert.Empty(Answering(Sub() f.cmdSav.PerformClick()))
            Assert.NotEqual("260800001", f.vochno.Text)
            Assert.Equal({"1:101:10:C", "2:101:10:D"}, Lines(f.vochno.Text))
            Assert.Equal({"1:101:10:C", "2:101:10:D"}, Lines("260800001"))
        End Using
    End Sub

    <Fact>
    Sub UndoShowsTheVoucherAsStored()
        Using f As ICUpdtINT = OpenForm("260900001")
            f.cmdEdt.PerformClick()
            SetCell(f, 0, "qty", "99")
            f.BAdd.PerformClick()
            ' Undo drops the unsaved 99 and the added row, and shows the stored two rows with 50
            ' in the first.
            f.cmdRev.PerformClick()
            Assert.Equal(2, f.DataGridView1.Rows.Count)
            Assert.Equal(50, Val(f.DataGridView1.Rows(0).Cells("qty").Value))
            Assert.True(f.cmdEdt.Enabled And Not f.cmdSav.Enabled)
        End Using
    End Sub

    <Fact>
    Sub AddAndDeleteRowsUpdateTotals()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            AddRow(f, "101", "2")
            AddRow(f, "102", "3")
            Assert.Equal("5", f.tqty.Text)
            ' With row 0 current, BDel removes item 101's 2 units, so the total falls from 5 to 3.
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("qty")
            f.BDel.PerformClick()
            Assert.Equal(1, f.DataGridView1.Rows.Count)
            Assert.Equal("3", f.tqty.Text)
        End Using
    End Sub

    <Fact>
    Sub QuantityCellRefusesLetters()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            f.BAdd.PerformClick()
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("qty")
            f.DataGridView1.BeginEdit(True)
            Type(f.DataGridView1.EditingControl, "1a2.5.x")
            ' The letters and the second dot are dropped, leaving the digits and the first dot.
            Assert.Equal("12.5", f.DataGridView1.EditingControl.Text)
        End Using
    End Sub

    <Fact>
    Sub SaveRefusals()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Dim save As Action = Sub() f.cmdSav.PerformClick()
            ' Each refusal is made to occur, then corrected before the next, so each message is
            ' checked alone. A from-branch equal to the to-branch is also refused.
            Assert.Equal({"No Child Transactions exist, save will not process further"}, Answering(save, Click("OK")))
            AddRow(f, "101", "1")
            f.tobrancode.Text = "0"
            Assert.Equal({"Invalid To Branch, Document cannot be Saved!"}, Answering(save, Click("OK")))
            f.tobrancode.Text = "2"
            f.fmbrancode.Text = ""
            Assert.Equal({"Invalid From Branch, Document cannot be Saved!"}, Answering(save, Click("OK")))
            f.fmbrancode.Text = "2"
            Assert.Equal({"From and To Branch should be changed, Document cannot be Saved!"}, Answering(save, Click("OK")))
            f.fmbrancode.Text = "1"
            f.vochdate.Value = #6/30/2026#
            Assert.Equal({"Invalid Date"}, Answering(save, Click("OK")))
            ' After every refusal the voucher is still unsaved, and no glmast row holds the
            ' refused date.
            Assert.Equal("**NEW**", f.vochno.Text)
            Assert.Equal(0, Query("select * from glmast where vochdate=?", #6/30/2026#).Rows.Count)
        End Using
    End Sub

    <Fact>
    Sub CostRate()
        ' With no arguments, sLinkDoc is "" and the connection is read from configuration before
        ' GetCostRate uses it.
        SetSession(New String() {})
        ' Branch 3 holds no item 101, so its quantity sum is NULL and the rate is 0.
        Assert.Equal(0.0, GetCostRate(3, "101", "INT", ""))
        ' Branch 1: 200 received for 2600, 10 issued for 130.
        Assert.Equal(13.0, GetCostRate(1, "101", "INT", "**NEW**"))
        ' Branch 2 holds item 103 only through voucher 260900001.
        Assert.Equal(30.0, GetCostRate(2, "103", "INT", "**NEW**"))
        ' Leaving out 260900001's lines leaves branch 2 no quantity of item 103. The rate is then
        ' 0 rather than a division by zero.
        Assert.Equal(0.0, GetCostRate(2, "103", "INT", "260900001"))
    End Sub

End Class
