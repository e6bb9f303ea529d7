''' <summary>
''' Checks the print and export commands. Print hands a slip to a report window whose HTML is read
''' before the window is closed. Export is answered through the save dialog by SaveAs and writes
''' comma-separated lines. ExportToCsv is also called directly on a bare grid to check quoting and
''' hidden columns.
''' </summary>
Public Class PrintExportTests

    <Fact>
    Sub PrintShowsTheSlip()
        Using f As ICUpdtINT = OpenForm("260900001")
            Dim html As String = ""
            ' The report window is the only dialog expected, and its DocumentText is captured
            ' before it closes, so the content checks run after it is gone.
            Answering(Sub() f.cmdPrnt.PerformClick(), Sub(v)
                                                          html = CType(v, ShowHTMLRpt).WebBrowser1.DocumentText
                                                          v.Close()
                                                      End Sub)
            For Each s As String In {"Sample Traders Ltd", "INT - 260900001", "15-Sep-2026", ">102<", "Copper Wire 2mm", ">50.0000<", "Paint White 1L", ">Store<"}
                Assert.Contains(s, html)
            Next
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is ShowHTMLRpt)
        End Using
    End Sub

    <Fact>
    Sub ExportWritesTheGrid()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xls")
        Using f As ICUpdtINT = OpenForm("260900001")
            Answering(Sub() f.ExportToExcelToolStripMenuItem.PerformClick(), SaveAs(file))
        End Using
        ' SaveAs reads the proposed name before overwriting it, so this checks the form's default
        ' file name.
        Assert.Equal("ICUpdtINT.xls", LastSuggested)
        ' Columns headed ">" export as empty fields and numbers keep four decimals; amount is
        ' quantity times rate, so 50 × 4 = 200.
        Assert.Equal({"#.,Code,>,Ref ItemCode,>,Description,Unit,Quantity,@Rate,Amount",
                      "1,102,,CW-2,,Copper Wire 2mm,MTR,50.0000,4.0000,200.0000",
                      "2,103,,PW-1,,Paint White 1L,TIN,5.0000,30.0000,150.0000"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Sub ExportQuotesCommasAndQuotesAndSkipsHiddenColumns()
        Dim file As String = IO.Path.GetTempFileName()
        Using g As New DataGridView With {.AllowUserToAddRows = False}
            g.Columns.Add("a", "Item, code")
            g.Columns.Add("b", "Hidden")
            g.Columns.Add("c", "Note")
            g.Columns("b").Visible = False
            g.Rows.Add("1", "x", "say ""hi""")
            ExportToCsv(g, file)
        End Using
        ' A field holding a comma or a quote is wrapped in quotes with its inner quotes doubled,
        ' and hidden column b is left out of the header and the row.
        Assert.Equal({"""Item, code"",Note", "1,""say """"hi"""""""}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Sub ExportOfAnEmptyGridRefused()
        Using f As ICUpdtINT = OpenForm()
            ' An empty grid yields one message box and no save dialog.
            Assert.Equal({"No Data Exist to Export!"}, Answering(Sub() f.ExportToExcelToolStripMenuItem.PerformClick(), Click("OK")))
        End Using
    End Sub

End Class
