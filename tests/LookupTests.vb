''' <summary>
''' Exercises the screen's lookup lists through the Harness helpers. Each test opens the form and
''' triggers a lookup by button, by F2, by a grid cell click or by typing "?". It then answers the
''' list dialog with Pick or Escape. It checks the list that Pick stored in LastList and the fields
''' or grid cells the choice filled. Codes go in through Fill, so that moving on from a field runs
''' the form's check of that field.
''' </summary>
Public Class LookupTests

    <Fact>
    Sub FindListsTheVouchersAndShowsThePick()
        Using f As ICUpdtINT = OpenForm()
            ' Answering returns the text of each dialog seen, so a single "Help" shows that
            ' exactly one lookup opened and no message box appeared.
            Assert.Equal({"Help"}, Answering(Sub() f.cmdFind.PerformClick(), Pick("260900001")))
            ' Pick stored LastList before moving to the chosen row, so comparing it with the
            ' distinct INT voucher numbers checks both the content and the order of the list.
            Assert.Equal(Query("select distinct vochno from glmast where vochtype='INT' order by vochno").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))), LastList)
            Assert.Equal("260900001", f.vochno.Text)
            ' The picked voucher loads its two item rows into the grid.
            Assert.Equal(2, f.DataGridView1.Rows.Count)
        End Using
    End Sub

    <Fact>
    Sub BranchLookups()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Answering(Sub() f.h_tobrancode.PerformClick(), Pick("2"))
            Assert.Equal({"1", "2"}, LastList)
            ' Refilling the box with its own text moves focus onward, so the form's leave handling
            ' runs on the picked code and shows its description.
            Fill(f.tobrancode, f.tobrancode.Text)
            Assert.Equal("2|City Branch", f.tobrancode.Text & "|" & f.tobrandesc.Text)
            f.fmbrancode.Focus()
            ' F2 goes to the focused field, hence the Focus call first; Press sends it through key
            ' preprocessing as the message loop would.
            Answering(Sub() Press(f.fmbrancode, Keys.F2), Pick("2"))
            Fill(f.fmbrancode, f.fmbrancode.Text)
            Assert.Equal("2|City Branch", f.fmbrancode.Text & "|" & f.fmbrandesc.Text)
        End Using
    End Sub

    <Fact>
    Sub AccountLookupsListTheBranchAccounts()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Fill(f.tobrancode, "2")
            Answering(Sub() f.h_gltobranch.PerformClick(), Pick("1101001"))
            ' With destination branch 2 entered, the list holds two accounts; the from-branch list
            ' checked later differs only in its first entry.
            Assert.Equal({"1101001", "1301001"}, LastList)
            Fill(f.gltobranch, f.gltobranch.Text)
            Assert.Equal("Main Branch Current Account", f.gltobranch_desc.Text)
            f.glfmbranch.Focus()
            Answering(Sub() Press(f.glfmbranch, Keys.F2), Pick("1101002"))
            Assert.Equal({"1101002", "1301001"}, LastList)
            Fill(f.glfmbranch, f.glfmbranch.Text)
            Assert.Equal("City Branch Current Account", f.glfmbranch_desc.Text)
        End Using
    End Sub

    <Fact>
    Sub UnknownCodesAreRefused()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Const msg As String = "Invalid Code, Please re-enter correct one!"
            ' Each entry holds a field name, a code the form refuses and then a code it accepts;
            ' the accepted code must go in before the next field is tried.
            For Each c As String() In {({"tobrancode", "9", "2"}), ({"fmbrancode", "3", "1"}), ({"gltobranch", "999", "1101001"}), ({"glfmbranch", "1101001", "1101002"})}
                Dim box As TextBox = CType(f.Controls.Find(c(0), True)(0), TextBox)
                Assert.Equal({msg}, Answering(Sub() Fill(box, c(1)), Click("OK")))
                ' After the message is dismissed, focus stays in the refused field instead of
                ' moving on.
                Assert.Same(box, f.ActiveControl)
                ' An empty result means the accepted code passed without any dialog.
                Assert.Empty(Answering(Sub() Fill(box, c(2))))
            Next
            f.BAdd.PerformClick()
            SetCell(f, 0, "itemcode", "999")
            ' No dialog is answered here: a refused grid item code is reported in the status text
            ' and the description cell stays empty.
            Assert.Equal("Invalid Code, please enter a valid one!", f.txtMessage.Text)
            Assert.Equal("", f.DataGridView1.Rows(0).Cells("itemdesc").Value)
        End Using
    End Sub

    <Fact>
    Sub ItemLookupsFillTheRow()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Dim g As DataGridView = f.DataGridView1
            f.BAdd.PerformClick()
            ' Quantity is set first so that picking the item computes the amount: rate 4 times
            ' quantity 2 gives 8.
            SetCell(f, 0, "qty", "2")
            g.CurrentCell = g.Rows(0).Cells("itemcode")
            Answering(Sub() Press(g, Keys.F2), Pick("102"))
            Assert.Equal({"101", "102", "103"}, LastList)
            Assert.Equal("102|CW-2|Copper Wire 2mm|MTR|4|8", String.Join("|", {"itemcode", "refitemcode", "itemdesc", "pkngunit", "rate", "amount"}.Select(Function(c) CStr(g.Rows(0).Cells(c).Value))))
            g.CurrentCell = g.Rows(0).Cells("refitemcode")
            Answering(Sub() Press(g, Keys.F2), Pick("SB-M8"))
            ' Picking by reference code fills the item code too; amount 26 with quantity 2 means
            ' rate 13 for item 101.
            Assert.Equal("101|Steel Bolt M8|26", g.Rows(0).Cells("itemcode").Value & "|" & g.Rows(0).Cells("itemdesc").Value & "|" & g.Rows(0).Cells("amount").Value)
            f.BAdd.PerformClick()
            ' ClickCell sends a left button down and up to the middle of the second row's lookup
            ' button cell.
            Answering(Sub() ClickCell(g, 1, "h_itemcode"), Pick("102"))
            Assert.Equal("Copper Wire 2mm", g.Rows(1).Cells("itemdesc").Value)
            f.BAdd.PerformClick()
            ' Typing "?" as the item code opens the lookup instead of being checked as a code.
            Answering(Sub() SetCell(f, 2, "itemcode", "?"), Pick("101"))
            Assert.Equal("101|Steel Bolt M8", g.Rows(2).Cells("itemcode").Value & "|" & g.Rows(2).Cells("itemdesc").Value)
        End Using
    End Sub

    <Fact>
    Sub UnitLookupPutsTheDescription()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            AddRow(f, "101", "1")
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("pkngunit")
            ' The unit lookup writes the chosen unit's description, not its code, into the
            ' pkngunit cell.
            Answering(Sub() Press(f.DataGridView1, Keys.F2), Pick("KG"))
            Assert.Equal("Kilograms", f.DataGridView1.Rows(0).Cells("pkngunit").Value)
        End Using
    End Sub

    <Fact>
    Sub EscapeLeavesTheFieldAsItWas()
        Using f As ICUpdtINT = OpenForm("260900001")
            ' Escape on the find list leaves the voucher that was opened from the argument still
            ' loaded.
            Assert.Equal({"Help"}, Answering(Sub() f.cmdFind.PerformClick(), Escape))
            Assert.Equal("260900001", f.vochno.Text)
            f.cmdNew.PerformClick()
            Fill(f.tobrancode, "2")
            Fill(f.gltobranch, "1101001")
            Answering(Sub() f.h_tobrancode.PerformClick(), Escape)
            Answering(Sub() f.h_gltobranch.PerformClick(), Escape)
            Assert.Equal("2|1101001", f.tobrancode.Text & "|" & f.gltobranch.Text)
            AddRow(f, "101", "1")
            f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells("itemcode")
            Answering(Sub() Press(f.DataGridView1, Keys.F2), Escape)
            ' Escape on the item lookup keeps both the code and the description already in the
            ' row.
            Assert.Equal("101|Steel Bolt M8", f.DataGridView1.Rows(0).Cells("itemcode").Value & "|" & f.DataGridView1.Rows(0).Cells("itemdesc").Value)
        End Using
    End Sub

End Class
