' Item-line lookups, branch lookups and printing for a voucher form whose lines sit in
' DataGridView1. DataGridUpdate resolves the current row's item by item code or reference code
' against the year-tagged item table. It fills the description, reference code, packing unit, cost
' rate and amount, then calls RefrTotal to recount the lines and re-sum the quantities. The
' fmbrancode and tobrancode boxes open a help list on click or F2 and check the entered code
' against the branch table when they lose focus. Editing and lookups are gated by the shared
' AddMode value, and every query reuses the shared mQuery string. Printing builds HTML with
' ConvertToHtml and shows it in a modal ShowHTMLRpt window.
Imports System.Math
Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only on the current row and current column. If the help key was pressed, it first
    ''' opens the help list for that column and writes the pick into the cell. It then re-checks the
    ''' cell by column name. M_RowIndex is compared with the last row's index so that some "invalid
    ''' code" warnings are not raised on the grid's final row.
    ''' </summary>
    Private Sub DataGridUpdate(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        Dim mdt As DataTable
        Dim sHelp As String
        ' Nothing happens unless the form is in add or edit mode (AddMode >= 1), the grid is
        ' editable and it has at least one row; in every other case RefrTotal is not run either.
        If (AddMode >= 1) And (DataGridView1.ReadOnly = False) _
            And (DataGridView1.RowCount > 0) Then

            ' A single space, not an empty string, is the "no message" value throughout this
            ' method.
            txtMessage.Text = " "

            ' The help step only fills a cell; the lookup in the block below then runs for
            ' whatever column is current.
            If MIs_HelpKey = True Then
                With DataGridView1
                    If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        sHelp = HelpShow("itemcode", Me.Name, "", "itemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("itemcode").Value = sHelp
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        sHelp = HelpShow("refitemcode", Me.Name, "", "refitemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("refitemcode").Value = sHelp
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        sHelp = HelpShow("unitcode", Me.Name, "", "unitdesc", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("pkngunit").Value = sHelp
                    End If
                    ' Help may move focus to another window, so focus is handed back to the grid.
                    .Focus()
                End With
            End If
            With DataGridView1
                ' Each branch below clears the cells that depend on the key column, looks the key
                ' up, and refills those cells only when a matching row is found.
                If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                    ' Typing "?" in the code cell opens the same help list as the help key.
                    If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                        sHelp = HelpShow("itemcode", Me.Name, "", "itemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("itemcode").Value = sHelp
                    End If
                    ' The table name ends with sYearTag, and rows count as active when iscancel
                    ' and inactive are null or not above zero. The code goes through Val, so "12A"
                    ' becomes 12 and "abc" becomes 0.
                    mQuery = "Select a.* from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.itemcode=" & Val(DataGridView1.CurrentRow.Cells("itemcode").Value) & " "
                    mdt = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' Dependent cells are blanked before the result is read so that values from a
                    ' previously chosen item don't survive a failed lookup.
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = ""
                    ' No match only warns when the code is above zero, so an empty or zero code
                    ' clears the line silently.
                    If mdt.Rows.Count <= 0 Then
                        If Val(DataGridView1.CurrentRow.Cells("itemcode").Value) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        ' A returned row with a null itemcode is treated as invalid, but the last
                        ' row of the grid is exempt from the warning.
                        If IsDBNull(mdt.Rows(0)("itemcode")) Then
                            If Val(DataGridView1.CurrentRow.Cells("itemcode").Value) > 0 And (M_RowIndex <> (.Rows.Count - 1)) Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(mdt.Rows(0)("ItemDesc")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(mdt.Rows(0)("ItemDesc"))
                            End If
                            If IsDBNull(mdt.Rows(0)("refitemcode")) Then
                            Else : DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(mdt.Rows(0)("refitemcode"))
                            End If
                            If IsDBNull(mdt.Rows(0)("pkngunit")) Then
                            Else : DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(mdt.Rows(0)("pkngunit"))
                            End If
                            ' The rate comes from GetCostRate, using the fmbrancode branch, the
                            ' trimmed item code and the voucher type and number. Amount is rate
                            ' times quantity rounded to 2 places, e.g. 10.333 × 3 = 30.999 gives
                            ' 31.
                            Dim mRate As Double = GetCostRate(Val(fmbrancode.Text), Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), vochtype.Text, vochno.Text)
                            DataGridView1.CurrentRow.Cells("rate").Value = mRate
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)
                        End If
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then
                    ' The help-button column always opens the item help first, then repeats the
                    ' same lookup as the ITEMCODE column.
                    sHelp = HelpShow("itemcode", Me.Name, "", "itemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("itemcode").Value = sHelp
                    mQuery = "Select a.* from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.itemcode=" & Val(DataGridView1.CurrentRow.Cells("itemcode").Value) & " "
                    mdt = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = ""
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = ""
                    If mdt.Rows.Count <= 0 Then
                        If Val(DataGridView1.CurrentRow.Cells("itemcode").Value) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(mdt.Rows(0)("itemcode")) Then
                            If Val(DataGridView1.CurrentRow.Cells("itemcode").Value) > 0 And (M_RowIndex <> (.Rows.Count - 1)) Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(mdt.Rows(0)("ItemDesc")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(mdt.Rows(0)("ItemDesc"))
                            End If
                            If IsDBNull(mdt.Rows(0)("refitemcode")) Then
                            Else : DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(mdt.Rows(0)("refitemcode"))
                            End If
                            If IsDBNull(mdt.Rows(0)("pkngunit")) Then
                            Else : DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(mdt.Rows(0)("pkngunit"))
                            End If
                            Dim mRate As Double = GetCostRate(Val(fmbrancode.Text), Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), vochtype.Text, vochno.Text)
                            DataGridView1.CurrentRow.Cells("rate").Value = mRate
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)
                        End If
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                    ' Typing "?" in the reference code cell opens the reference code help list.
                    If DataGridView1.CurrentRow.Cells("refitemcode").Value = "?" Then
                        sHelp = HelpShow("refitemcode", Me.Name, "", "refitemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("refitemcode").Value = sHelp
                    End If
                    mQuery = "Select a.* from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    ' The reference code is compared as text. Backslashes are doubled and single
                    ' quotes doubled before it is placed in quotes, so AB'C\D becomes AB''C\\D.
                    ' Appending "" turns a null cell into an empty string.
                    mQuery = mQuery & "and a.refitemcode='" & Replace(Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "\", "\\"), "'", "''") & "' "
                    mdt = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' The description is set to a single space here, whereas the item-code
                    ' branches set it to an empty string.
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = ""
                    ' A reference code that is blank after trimming clears the line without a
                    ' warning.
                    If mdt.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(mdt.Rows(0)("refitemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And (M_RowIndex <> (.Rows.Count - 1)) Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(mdt.Rows(0)("ItemDesc")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(mdt.Rows(0)("ItemDesc"))
                            End If
                            ' The item code is copied back from the matched row, so the rate below
                            ' uses the code the reference code resolved to.
                            If IsDBNull(mdt.Rows(0)("itemcode")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(mdt.Rows(0)("itemcode"))
                            End If
                            If IsDBNull(mdt.Rows(0)("pkngunit")) Then
                            Else : DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(mdt.Rows(0)("pkngunit"))
                            End If
                            ' The rate and amount use the item code just filled in, which is empty
                            ' when the matched row's itemcode was null.
                            Dim mRate As Double = GetCostRate(Val(fmbrancode.Text), Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), vochtype.Text, vochno.Text)
                            DataGridView1.CurrentRow.Cells("rate").Value = mRate
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)
                        End If
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFITEMCODE" Then
                    ' The help-button column for reference codes always opens help first, then
                    ' repeats the REFITEMCODE lookup.
                    sHelp = HelpShow("refitemcode", Me.Name, "", "refitemcode", 0, "") : If sHelp <> "" Then DataGridView1.CurrentRow.Cells("refitemcode").Value = sHelp
                    mQuery = "Select a.* from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.refitemcode='" & Replace(Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "\", "\\"), "'", "''") & "' "
                    mdt = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                    DataGridView1.CurrentRow.Cells("pkngunit").Value = ""
                    If mdt.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(mdt.Rows(0)("refitemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And (M_RowIndex <> (.Rows.Count - 1)) Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else
                            If IsDBNull(mdt.Rows(0)("ItemDesc")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemdesc").Value = Trim(mdt.Rows(0)("ItemDesc"))
                            End If
                            If IsDBNull(mdt.Rows(0)("itemcode")) Then
                            Else : DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(mdt.Rows(0)("itemcode"))
                            End If
                            If IsDBNull(mdt.Rows(0)("pkngunit")) Then
                            Else : DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(mdt.Rows(0)("pkngunit"))
                            End If
                            Dim mRate As Double = GetCostRate(Val(fmbrancode.Text), Trim(DataGridView1.CurrentRow.Cells("itemcode").Value), vochtype.Text, vochno.Text)
                            DataGridView1.CurrentRow.Cells("rate").Value = mRate
                            DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)
                        End If
                    End If

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTY" Then
                    ' A quantity or rate edit only recomputes the amount; Val makes non-numeric
                    ' entries count as 0.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "RATE" Then
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("rate").Value) * Val(DataGridView1.CurrentRow.Cells("qty").Value), 2)

                End If
            End With
            ' Totals are refreshed after every handled or unhandled column, as long as the gate at
            ' the top passed.
            Call RefrTotal()
        End If
    End Sub

    ''' <summary>
    ''' Sets mtranno to the number of rows in the grid and tqty to the sum of absolute quantities.
    ''' For example, quantities 5, -2 and blank give tqty 7 and mtranno 3. On Error Resume Next
    ''' makes a failing row skip that statement rather than stop the loop.
    ''' </summary>
    Private Sub RefrTotal()
        Dim ctr As Integer
        On Error Resume Next

        ' The total is rebuilt from zero on every call, so it always reflects the whole grid
        ' rather than the last edit.
        tqty.Text = 0

        mtranno = 0
        For ctr = 0 To DataGridView1.Rows.Count - 1
            mtranno = mtranno + 1
            ' Abs makes negative quantities add to the total instead of reducing it.
            tqty.Text = Val(tqty.Text) + Abs(Val(DataGridView1.Rows(ctr).Cells("qty").Value))

        Next
        On Error GoTo 0

    End Sub

    Private Sub h_tobrancode_Click(sender As Object, e As EventArgs) Handles h_tobrancode.Click
        ' Branch help is only offered in add or edit mode.
        If AddMode < 1 Then Exit Sub
        ' The current code, read as a number, is passed to the help list; the box only changes
        ' when a non-empty pick comes back.
        Dim sHelp As String = HelpShow("brancode", Me.Name, Val(tobrancode.Text), "brancode", CInt(Val(tobrancode.Text)), "") : If sHelp <> "" Then tobrancode.Text = sHelp
        tobrancode.Focus()
    End Sub
    ''' <summary>
    ''' F2 is the keyboard route to the same branch help as the button.
    ''' </summary>
    Private Sub tobrancode_KeyDown(sender As Object, e As KeyEventArgs) Handles tobrancode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            Dim sHelp As String = HelpShow("brancode", Me.Name, Val(tobrancode.Text), "brancode", CInt(Val(tobrancode.Text)), "") : If sHelp <> "" Then tobrancode.Text = sHelp
            tobrancode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The description is re-read from the branch table on every focus loss, even outside add or
    ''' edit mode. Outside those modes no warning is shown.
    ''' </summary>
    Private Sub tobrancode_LostFocus(sender As Object, e As EventArgs) Handles tobrancode.LostFocus
        tobrandesc.Text = ""
        If Val(tobrancode.Text) <> 0 Then
            Dim dt As DataTable
            ' Cancelled branches are excluded; Val keeps the inserted code numeric.
            mQuery = "Select * from adbranches where (iscancel is null or iscancel<=0) and brancode=" & Val(tobrancode.Text) & " "
            dt = getdata(dsnCompType, dsnCompStr, mQuery)
            If dt.Rows.Count >= 1 Then
                ' A null brandesc becomes an empty string, which the check below then treats as an
                ' invalid code.
                tobrandesc.Text = IIf(IsDBNull(dt.Rows(0)("brandesc")), "", dt.Rows(0)("brandesc"))
            End If
        End If
        ' A non-zero code with no description found warns and puts focus back on the box so the
        ' user must correct it.
        If Val(tobrancode.Text) <> 0 And tobrandesc.Text = "" And AddMode >= 1 Then
            MsgBox("Invalid Code, Please re-enter correct one!")
            tobrancode.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Mirrors the tobrancode handlers for the fmbrancode box, whose value also feeds GetCostRate
    ''' in DataGridUpdate.
    ''' </summary>
    Private Sub h_fmbrancode_Click(sender As Object, e As EventArgs) Handles h_fmbrancode.Click
        If AddMode < 1 Then Exit Sub
        Dim sHelp As String = HelpShow("brancode", Me.Name, Val(fmbrancode.Text), "brancode", CInt(Val(fmbrancode.Text)), "") : If sHelp <> "" Then fmbrancode.Text = sHelp
        fmbrancode.Focus()
    End Sub
    Private Sub fmbrancode_KeyDown(sender As Object, e As KeyEventArgs) Handles fmbrancode.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            Dim sHelp As String = HelpShow("brancode", Me.Name, Val(fmbrancode.Text), "brancode", CInt(Val(fmbrancode.Text)), "") : If sHelp <> "" Then fmbrancode.Text = sHelp
            fmbrancode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup and check as tobrancode_LostFocus, writing to fmbrandesc.
    ''' </summary>
    Private Sub fmbrancode_LostFocus(sender As Object, e As EventArgs) Handles fmbrancode.LostFocus
        fmbrandesc.Text = ""
        If Val(fmbrancode.Text) <> 0 Then
            Dim dt As DataTable
            mQuery = "Select * from adbranches where (iscancel is null or iscancel<=0) and brancode=" & Val(fmbrancode.Text) & " "
            dt = getdata(dsnCompType, dsnCompStr, mQuery)
            If dt.Rows.Count >= 1 Then
                fmbrandesc.Text = IIf(IsDBNull(dt.Rows(0)("brandesc")), "", dt.Rows(0)("brandesc"))
            End If
        End If
        If Val(fmbrancode.Text) <> 0 And fmbrandesc.Text = "" And AddMode >= 1 Then
            MsgBox("Invalid Code, Please re-enter correct one!")
            fmbrancode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Prints with destout 2.
    ''' </summary>
    Private Sub cmdPrnt_Click(sender As Object, e As EventArgs) Handles cmdPrnt.Click
        Call RefrPrnt(2)
    End Sub

    ''' <summary>
    ''' Switches to TabPage1, builds the voucher HTML with ConvertToHtml and shows it in a
    ''' ShowHTMLRpt browser window. The destout argument is not read in this method.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)

        Me.TabControl1.SelectedTab = TabPage1
        Me.Cursor = Cursors.Default

        Dim pHtml As String = ""
        pHtml = ConvertToHtml()

        Me.Cursor = Cursors.Default
        Dim rptHTM As New ShowHTMLRpt
        With rptHTM
            rptHTM.WebBrowser1.DocumentText = pHtml
            ' ShowDialog blocks until the report window is closed.
            .ShowDialog()
        End With
    End Sub

    Private Sub cmdext_Click(sender As Object, e As EventArgs) Handles cmdExt.Click
        ' Closing the form runs its normal close handling.
        Call Me.Close()
    End Sub

End Class
