''' <summary>
''' Tests stepping through INT vouchers and cancelling them on ICUpdtINT. They check the shown
''' number, row count and buttons, the exact message texts answered in order, and the lowest
''' iscancel stored for the voucher in glmast, ictran and gltranlink. Tests that must cancel
''' successfully save a fresh voucher first. Voucher 260800001 stands for a posted-period voucher
''' whose cancel is refused.
''' </summary>
Public Class BrowseCancelTests

    ''' <summary>
    ''' Gives "1,1,1" only when every line in all three tables is cancelled. A voucher with no lines
    ''' in a table gives a NULL minimum, and CStr of DBNull throws.
    ''' </summary>
    Private Shared Function Cancelled(ByVal vochno As String) As String
        Return String.Join(",", {"glmast", "ictran", "gltranlink"}.Select(Function(t) CStr(Query("select min(iscancel) from " & t & " where vochno=?", vochno).Rows(0)(0))))
    End Function

    <Fact>
    Sub PreviousAndNextStepThroughVouchers()
        ' 260800001 has one line and the next voucher, 260900001, has two. Prev on the first
        ' voucher leaves it shown.
        Using f As ICUpdtINT = OpenForm("260800001")
            f.cmdNext.PerformClick()
            Assert.Equal("260900001|2", f.vochno.Text & "|" & f.DataGridView1.Rows.Count)
            f.cmdPrev.PerformClick()
            Assert.Equal("260800001|1", f.vochno.Text & "|" & f.DataGridView1.Rows.Count)
            f.cmdPrev.PerformClick()
            Assert.Equal("260800001|1", f.vochno.Text & "|" & f.DataGridView1.Rows.Count)
        End Using
        ' Next on the highest INT voucher number keeps that voucher on screen.
        Dim last As String = CStr(Query("select max(vochno) from glmast where vochtype='INT'").Rows(0)(0))
        Using f As ICUpdtINT = OpenForm(last)
            f.cmdNext.PerformClick()
            Assert.Equal(last, f.vochno.Text)
        End Using
    End Sub

    <Fact>
    Sub CancelConfirmedMarksTheVoucherCancelled()
        Using f As ICUpdtINT = OpenForm()
            Dim no As String = SaveNew(f, {"101", "1"})
            ' The question is answered Yes and the notice OK. The texts must match exactly,
            ' spelling included.
            Assert.Equal({"Are You Sure, Cancel this document ?", "Document Cancelled Seccessfully!"}, Answering(Sub() f.cmdDel.PerformClick(), Click("Yes"), Click("OK")))
            Assert.Equal("", f.vochno.Text)
            Assert.Equal("1,1,1", Cancelled(no))
            ' Reopening the cancelled voucher shows the cancelled mark and disables Edit and
            ' Cancel.
            Using g As ICUpdtINT = OpenForm(no)
                Assert.True(g.isCancel.Visible)
                Assert.False(g.cmdEdt.Enabled Or g.cmdDel.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Sub CancelStopsAtAFailedUpdate()
        Using f As ICUpdtINT = OpenForm()
            Dim no As String = SaveNew(f, {"101", "1"})
            ' The stock lines' update fails; the ledger updates after it would succeed.
            exec_sql(dsnCompType, dsnCompStr, "alter table ictran rename to ictran_away")
            Try
                ' The second message, after the question, reports the failure. The Finally renames
                ' the table back even when the assert fails, so later tests find ictran.
                Assert.StartsWith("Cancellation Failed", Answering(Sub() f.cmdDel.PerformClick(), Click("Yes"), Click("OK"))(1))
            Finally
                exec_sql(dsnCompType, dsnCompStr, "alter table ictran_away rename to ictran")
            End Try
            ' "0,0,0" shows that glmast and gltranlink were not marked either, so a failed step
            ' leaves all three tables unchanged.
            Assert.Equal("0,0,0", Cancelled(no))
        End Using
    End Sub

    <Fact>
    Sub CancelDeclinedLeavesTheVoucher()
        Using f As ICUpdtINT = OpenForm()
            Dim no As String = SaveNew(f, {"101", "1"})
            ' After a No, only the question was shown, and the voucher stays on screen
            ' uncancelled.
            Assert.Equal({"Are You Sure, Cancel this document ?"}, Answering(Sub() f.cmdDel.PerformClick(), Click("No")))
            Assert.Equal(no, f.vochno.Text)
            Assert.Equal("0,0,0", Cancelled(no))
        End Using
    End Sub

    <Fact>
    Sub CancelInPostedPeriodRefused()
        Using f As ICUpdtINT = OpenForm("260800001")
            ' In a posted period, the refusal is the only message; no question is asked.
            Assert.Equal({"Cannot delete transactions in Posted Period"}, Answering(Sub() f.cmdDel.PerformClick(), Click("OK")))
            Assert.Equal("0,0,0", Cancelled("260800001"))
        End Using
    End Sub

    <Fact>
    Sub CancelAfterARefusalGoesThrough()
        Dim no As String
        Using f As ICUpdtINT = OpenForm()
            no = SaveNew(f, {"102", "1"})
        End Using
        ' After a refusal on one voucher, the same form must still cancel another voucher picked
        ' through Find.
        Using f As ICUpdtINT = OpenForm("260800001")
            Answering(Sub() f.cmdDel.PerformClick(), Click("OK"))
            Answering(Sub() f.cmdFind.PerformClick(), Pick(no))
            Assert.Equal({"Are You Sure, Cancel this document ?", "Document Cancelled Seccessfully!"}, Answering(Sub() f.cmdDel.PerformClick(), Click("Yes"), Click("OK")))
            Assert.Equal("1,1,1", Cancelled(no))
        End Using
    End Sub

End Class
