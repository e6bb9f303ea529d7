Public Class StartTests

    <Fact>
    Sub StartShowsTitleTypeNoVoucherAndRights()
        Using f As ICUpdtINT = OpenForm()
            Assert.StartsWith("Inter Branch Transfer @ Sample Traders Ltd (" & Environment.UserName & ") Ver. ", f.Text)
            Assert.Equal("INT", f.vochtype.Text)
            Assert.Equal("", f.vochno.Text)
            Assert.True(f.cmdNew.Enabled)
            Assert.False(f.cmdEdt.Enabled)
        End Using
    End Sub

    <Fact>
    Sub CancelPostedVoucherRefused()
        Using f As ICUpdtINT = OpenForm("260800001")
            Dim seen = Answering(Sub() f.cmdDel.PerformClick(), Click("OK"))
            Assert.Equal({"Cannot delete transactions in Posted Period"}, seen)
        End Using
    End Sub

    <Fact>
    Sub FindLookup()
        Using f As ICUpdtINT = OpenForm()
            Dim seen = Answering(Sub() f.cmdFind.PerformClick(), Pick("260900001"))
            Assert.Equal("260900001", f.vochno.Text)
            Assert.Equal(2, f.DataGridView1.Rows.Count)
        End Using
    End Sub

End Class
