Public Class EntryTests

    <Fact>
    Sub NewSavesBothBranches()
        Using f As ICUpdtINT = OpenForm()
            f.cmdNew.PerformClick()
            Fill(f.tobrancode, "2")
            Assert.Equal("City Branch", f.tobrandesc.Text)
            Fill(f.gltobranch, "1101001")
            Fill(f.glfmbranch, "1101002")
            AddRow(f, "101", "4")
            AddRow(f, "102", "10")
            Dim r As DataGridViewRow = f.DataGridView1.Rows(0)
            Assert.Equal("Steel Bolt M8|SB-M8|PCS", r.Cells("itemdesc").Value & "|" & r.Cells("refitemcode").Value & "|" & r.Cells("pkngunit").Value)
            Assert.Equal(13.0, CDbl(r.Cells("rate").Value))
            Assert.Equal(52.0, CDbl(r.Cells("amount").Value))
            Assert.Equal("14", f.tqty.Text)
            Assert.Empty(Answering(Sub() f.cmdSav.PerformClick()))
            Assert.Matches("^" & Format(Now, "yyMM") & "\d{5}$", f.vochno.Text)
            Assert.Equal(2, f.DataGridView1.Rows.Count)
        End Using
    End Sub

End Class
