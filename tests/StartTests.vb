''' <summary>
''' Checks how the screen starts: its title, voucher type, loaded data and button states. These are
''' checked with no arguments, with a voucher number passed as an argument, and with a given access
''' string. The tests also cover the three ways of closing the window and Enter moving to the next
''' field. OpenForm applies the arguments through SetSession before building the form. The rights
''' test does the same by hand, so it can set sAccess in between.
''' </summary>
Public Class StartTests

    <Fact>
    Sub StartShowsTitleTypeNoVoucherAndRights()
        Using f As ICUpdtINT = OpenForm()
            ' The title joins the screen name, the company and the current Windows user, followed
            ' by a version.
            Assert.StartsWith("Inter Branch Transfer @ Sample Traders Ltd (" & Environment.UserName & ") Ver. ", f.Text)
            Assert.Equal("INT", f.vochtype.Text)
            Assert.Equal("", f.vochno.Text)
            Assert.Equal(0, f.DataGridView1.Rows.Count)
            ' With no voucher loaded, only New and Find are usable.
            Assert.True(f.cmdNew.Enabled And f.cmdFind.Enabled)
            Assert.False(f.cmdEdt.Enabled Or f.cmdDel.Enabled Or f.cmdPrnt.Enabled Or f.cmdSav.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ButtonsFollowTheRights()
        ' sAccess is assigned after SetSession and before the form is created and shown, so this
        ' value is the one in force.
        SetSession(New String() {"260900001"})
        sAccess = "1101"
        Using f As New ICUpdtINT
            f.Show()
            Assert.True(f.cmdNew.Enabled And f.cmdEdt.Enabled And f.cmdPrnt.Enabled)
            Assert.False(f.cmdDel.Enabled)
        End Using
    End Sub

    <Fact>
    Sub LinkedVoucherOpensLoaded()
        Using f As ICUpdtINT = OpenForm("260900001")
            Assert.Equal(#9/15/2026#, f.vochdate.Value.Date)
            Assert.Equal("2|City Branch|1|Main Branch", f.tobrancode.Text & "|" & f.tobrandesc.Text & "|" & f.fmbrancode.Text & "|" & f.fmbrandesc.Text)
            Assert.Equal("1101001|Main Branch Current Account|1101002|City Branch Current Account", f.gltobranch.Text & "|" & f.gltobranch_desc.Text & "|" & f.glfmbranch.Text & "|" & f.glfmbranch_desc.Text)
            Assert.Equal({"102", "103"}, f.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("itemcode").Value)))
            Assert.True(f.cmdEdt.Enabled And f.cmdDel.Enabled And f.cmdPrnt.Enabled)
        End Using
    End Sub

    <Fact>
    Sub CloseAndBothExitItemsCloseTheWindow()
        ' Each pass opens a fresh form and uses a different one of the three close items; after
        ' events are pumped, the form must be disposed.
        For i As Integer = 0 To 2
            Dim f As ICUpdtINT = OpenForm()
            Dim items As ToolStripItem() = {f.cmdExt, f.ExitToolStripMenuItem, f.ExitToolStripMenuItem2}
            items(i).PerformClick()
            Application.DoEvents()
            Assert.True(f.IsDisposed)
        Next
    End Sub

    ' Enter is turned into Tab through SendKeys, which a modal message loop delivers.
    <Fact>
    Sub EnterMovesToNextField()
        ' An empty argument list starts the form with no voucher loaded.
        SetSession(New String() {})
        Using f As New ICUpdtINT
            Dim moved As String = ""
            Dim steps As New Queue(Of Action)({Sub() f.cmdNew.PerformClick(),
                                               Sub() f.tobrancode.Focus(),
                                               Sub() Press(f.tobrancode, Keys.Enter),
                                               Sub() moved = f.ActiveControl.Name,
                                               Sub() f.Close()})
            ' Steps run one per 200 ms tick inside ShowDialog, so the key has time to arrive
            ' before the fourth step reads the active control; the last step ends ShowDialog.
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub() If steps.Count > 0 Then steps.Dequeue()()
            t.Start()
            f.ShowDialog()
            t.Stop()
            ' From the destination branch field, focus goes to the source branch field.
            Assert.Equal("fmbrancode", moved)
        End Using
    End Sub

End Class
