' Handles stepping between vouchers of the current voucher type and building and filling the
' line-item grid for this form. The Revert, Find, Previous and Next buttons all end by setting or
' keeping vochno.Text, clearing AddMode and calling InitReco, and Previous and Next first pick a
' neighbouring voucher number with a MAX or MIN query on the year-suffixed glmast table.
' PopulateDataGridView rebuilds the columns through SetupGridView, then loads ictran lines for the
' current branch, type and number, relying on the column order SetupGridView fixes. Grid click,
' edit-end and F2 events reach DataGridUpdate only while AddMode is above zero, and row removal is
' followed by RefrTotal. The handlers share mQuery, AddMode and CurRec with the rest of the class.
Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets CurRec and AddMode to VariantType.Empty, whose numeric value is 0, before InitReco;
    ''' with AddMode at 0 the grid handlers below stop forwarding clicks, edits and F2 to
    ''' DataGridUpdate.
    ''' </summary>
    Private Sub cmdrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRev.Click

        CurRec = VariantType.Empty
        AddMode = VariantType.Empty

        Call InitReco()

    End Sub

    ''' <summary>
    ''' Opens the HelpShow lookup on vochno, filtered by the current vochtype; a blank or all-space
    ''' result counts as nothing chosen, so the loaded voucher and AddMode stay as they were, though
    ''' the tab still switches.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        TabControl1.SelectedTab = TabPage1
        Dim tmpSearch As String = ""

        tmpSearch = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", 0, "")
        If Len(Trim(tmpSearch)) <> 0 Then
            vochno.Text = tmpSearch : AddMode = VariantType.Empty : Call InitReco()
        End If

    End Sub

    ''' <summary>
    ''' Steps back to the largest voucher number below the current one within the same vochtype; for
    ''' example, with 0005 showing and 0003, 0004 and 0007 stored, the query returns 0004.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click

        TabControl1.SelectedTab = TabPage1
        Dim result As DataTable
        Dim tmpSearch As String = ""
        Dim tdt As New Date
        ' Single quotes in the text boxes are doubled so they stay inside the SQL string literal;
        ' sYearTag is a suffix on the table name, so only the year-specific glmast table is
        ' searched.
        mQuery = "select max(vochno) as vochno From glmast" & sYearTag &
                         " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno<'" & Replace(vochno.Text, "'", "''") & "' "
        ' A nonzero sReportLimitDays also excludes vouchers dated before Now minus that many days,
        ' e.g. 30 restricts stepping to the last 30 days; zero applies no date limit.
        If sReportLimitDays <> 0 Then
            tdt = Now.AddDays(-sReportLimitDays) : mQuery = mQuery & "and vochdate>='" & Format(tdt, sDtQuery) & "' "
        End If
        result = getdata(dsnCompType, dsnCompStr, mQuery)

        ' An aggregate query normally returns one row even when nothing matches, with MAX giving
        ' DBNull; the DBNull check turns that into an empty string, and the length test below is
        ' what actually stops navigation at the first voucher.
        If result.Rows.Count <= 0 Then Exit Sub
        tmpSearch = IIf(IsDBNull(result.Rows(0)("vochno")), "", result.Rows(0)("vochno"))
        If Len(Trim(tmpSearch)) <> 0 Then
            vochno.Text = tmpSearch : AddMode = VariantType.Empty : Call InitReco()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of cmdPrev: takes the smallest voucher number above the current one, so from 0005
    ''' with 0003, 0004 and 0007 stored it moves to 0007; the same quote doubling and day limit
    ''' apply.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        TabControl1.SelectedTab = TabPage1
        Dim result As DataTable
        Dim tmpSearch As String = ""
        Dim tdt As New Date
        mQuery = "select min(vochno) as vochno From glmast" & sYearTag &
                         " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno>'" & Replace(vochno.Text, "'", "''") & "' "
        If sReportLimitDays <> 0 Then
            tdt = Now.AddDays(-sReportLimitDays) : mQuery = mQuery & "and vochdate>='" & Format(tdt, sDtQuery) & "' "
        End If
        result = getdata(dsnCompType, dsnCompStr, mQuery)

        ' As in cmdPrev, no match arrives as a single DBNull row rather than zero rows and is
        ' stopped by the empty-string test.
        If result.Rows.Count <= 0 Then Exit Sub
        tmpSearch = IIf(IsDBNull(result.Rows(0)("vochno")), "", result.Rows(0)("vochno"))
        If Len(Trim(tmpSearch)) <> 0 Then
            vochno.Text = tmpSearch : AddMode = VariantType.Empty : Call InitReco()
        End If

    End Sub

    ''' <summary>
    ''' Appends a row whose first cell, tranno, is the row count before adding plus one, e.g. three
    ''' rows gives a new row numbered 4; because AllowUserToAddRows is False, the count includes no
    ''' placeholder row. Any error from Rows.Add is ignored.
    ''' </summary>
    Private Sub BAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd.Click

        Dim idx As Integer
        On Error Resume Next
        With DataGridView1
            idx = .Rows.Count
            .Rows.Add(New Object() {idx + 1})
        End With
        On Error GoTo 0
        DataGridView1.Focus()

    End Sub

    ''' <summary>
    ''' Removes the selected row unless it is the new-row placeholder; errors such as having no
    ''' current row are ignored, and RefrTotal runs either way.
    ''' </summary>
    Private Sub BDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BDel.Click

        On Error Resume Next
        If Not (DataGridView1.CurrentRow.IsNewRow) Then DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
        On Error GoTo 0
        Call RefrTotal()

    End Sub

    ''' <summary>
    ''' Creates twelve columns and adds them in a fixed order; PopulateDataGridView and BAdd fill
    ''' rows by position, so reordering or inserting a column here shifts their values into the
    ''' wrong cells.
    ''' </summary>
    Private Sub SetupGridView()

        Dim tranno As New DataGridViewTextBoxColumn
        Dim locacode As New DataGridViewTextBoxColumn
        Dim h_locacode As New DataGridViewButtonColumn
        Dim itemcode As New DataGridViewTextBoxColumn
        Dim h_itemcode As New DataGridViewButtonColumn
        Dim refitemcode As New DataGridViewTextBoxColumn
        Dim h_refitemcode As New DataGridViewButtonColumn
        Dim itemdesc As New DataGridViewTextBoxColumn
        Dim pkngunit As New DataGridViewTextBoxColumn
        Dim qty As New DataGridViewNumericTextBoxColumn
        Dim rate As New DataGridViewNumericTextBoxColumn
        Dim amount As New DataGridViewNumericTextBoxColumn

        With tranno
            .HeaderText = "#."
            .Name = "tranno"
            .DataPropertyName = "tranno"
            .Width = 35
            .ValueType = GetType(Double)
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        ' The store code and its lookup button exist in the grid but are hidden, so values loaded
        ' into them are kept without being shown.
        With locacode
            .HeaderText = "Store"
            .Name = "locacode"
            .DataPropertyName = "locacode"
            .ValueType = GetType(String)
            .Width = 50
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Visible = False
        End With

        With h_locacode
            .HeaderText = ">"
            .Text = ">"
            .Name = "h_locacode"
            .DataPropertyName = "h_locacode"
            .Width = 20
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Visible = False
        End With

        With itemcode
            .HeaderText = "Code"
            .Name = "itemcode"
            .DataPropertyName = "itemcode"
            .ValueType = GetType(String)
            .Width = 75
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With h_itemcode
            .HeaderText = ">"
            .Text = ">"
            .Name = "h_itemcode"
            .DataPropertyName = "h_itemcode"
            .Width = 20
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With refitemcode
            .HeaderText = "Ref ItemCode"
            .ValueType = GetType(String)
            .Name = "refitemcode"
            .DataPropertyName = "refitemcode"
            .Width = 75
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.BackColor = Color.White
        End With

        With h_refitemcode
            .HeaderText = ">"
            .Text = ">"
            .Name = "h_refitemcode"
            .DataPropertyName = "h_refitemcode"
            .Width = 20
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With itemdesc
            .HeaderText = "Description"
            .Name = "itemdesc"
            .DataPropertyName = "itemdesc"
            .ValueType = GetType(String)
            .Width = 125
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With pkngunit
            .HeaderText = "Unit"
            .ValueType = GetType(String)
            .Name = "pkngunit"
            .DataPropertyName = "pkngunit"
            .Width = 35
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With qty
            .HeaderText = "Quantity"
            .Name = "qty"
            .DataPropertyName = "qty"
            .AllowDecimal = True
            .Width = 75
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(Decimal)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .MaxInputLength = 15
            ' Quantity and rate display four decimals and amount two, so 1234.5 shows as
            ' 1,234.5000 in qty and as 1,234.50 in amount.
            .DefaultCellStyle.Format = "#,##0.0000"
        End With

        With rate
            .HeaderText = "@Rate"
            .Name = "rate"
            .DataPropertyName = "rate"
            .AllowDecimal = True
            .Width = 75
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(Decimal)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.BackColor = Color.Lavender
            .MaxInputLength = 15
            .DefaultCellStyle.Format = "#,##0.0000"
            ' Rate and amount are visible only when sUserType is "A" or "S"; for any other user
            ' type the columns still hold values but are not shown.
            .Visible = ((sUserType = "A") Or (sUserType = "S"))
        End With

        With amount
            .HeaderText = "Amount"
            .Name = "amount"
            .DataPropertyName = "amount"
            .AllowDecimal = True
            .Width = 75
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(Decimal)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.BackColor = Color.Lavender
            .MaxInputLength = 15
            .DefaultCellStyle.Format = "#,##0.00"
            .Visible = ((sUserType = "A") Or (sUserType = "S"))
        End With

        With DataGridView1
            ' With user adding and deleting turned off, rows come only from BAdd or
            ' PopulateDataGridView and leave only through BDel. Columns.Clear lets this method run
            ' again on every reload without duplicating columns.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .Columns.Clear()
            .Columns.Add(tranno) : .Columns.Add(locacode) : .Columns.Add(h_locacode) : .Columns.Add(itemcode) : .Columns.Add(h_itemcode)
            .Columns.Add(refitemcode) : .Columns.Add(h_refitemcode) : .Columns.Add(itemdesc)
            .Columns.Add(pkngunit) : .Columns.Add(qty) : .Columns.Add(rate) : .Columns.Add(amount)
            .Refresh()
            ' Exactly one of itemcode and refitemcode is editable: "ITEMCODE" unlocks itemcode and
            ' its button, and any other Inv_Itembase value unlocks refitemcode instead. White
            ' marks the editable one and Lavender the locked one, matching the read-only rate and
            ' amount columns.
            If Inv_Itembase = "ITEMCODE" Then
                .Columns("itemcode").ReadOnly = False : .Columns("h_itemcode").ReadOnly = False
                .Columns("refitemcode").ReadOnly = True : .Columns("h_refitemcode").ReadOnly = True
                .Columns("itemcode").DefaultCellStyle.BackColor = Color.White
                .Columns("refitemcode").DefaultCellStyle.BackColor = Color.Lavender
            Else
                .Columns("itemcode").ReadOnly = True : .Columns("h_itemcode").ReadOnly = True
                .Columns("refitemcode").ReadOnly = False : .Columns("h_refitemcode").ReadOnly = False
                .Columns("itemcode").DefaultCellStyle.BackColor = Color.Lavender
                .Columns("refitemcode").DefaultCellStyle.BackColor = Color.White
            End If
        End With

    End Sub

    ''' <summary>
    ''' Clears rows and rebuilds the columns first, so a blank voucher number leaves an empty,
    ''' correctly laid out grid. Left joins keep lines whose location or item has no match, with
    ''' itemdesc and refitemcode then coming back null.
    ''' </summary>
    Private Sub PopulateDataGridView()

        Dim i As Integer
        Dim DtTable As DataTable
        DataGridView1.Rows.Clear()
        Call SetupGridView()
        If Len(Trim(vochno.Text)) = 0 Then Exit Sub
        mQuery = "select a.*,b.locadesc,c.itemdesc,c.refitemcode "
        mQuery = mQuery & "from ((ictran" & sYearTag & " a "
        mQuery = mQuery & "left join icloca b on b.brancode=a.brancode and b.locacode=a.locacode) "
        mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=a.itemcode) "
        ' Val turns non-numeric branch text into 0, so the branch filter never breaks the SQL
        ' syntax.
        mQuery = mQuery & "where a.brancode=" & Val(fmbrancode.Text) & " "
        mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
        mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno,a.tranno "
        DtTable = getdata(dsnCompType, dsnCompStr, mQuery)
        ' Lines with a null itemcode are skipped, but the displayed number is i + 1 from the
        ' result position, so skipping the second of three lines shows 1 and 3. Other nulls become
        ' a single space for text and 0 for numbers, and the empty strings fill the three lookup
        ' button columns.
        For i = 0 To DtTable.Rows.Count - 1
            If Not (IsDBNull(DtTable.Rows(i)("itemcode"))) Then
                Dim row As String() = New String() {i + 1,
                            IIf(IsDBNull(DtTable.Rows(i)("locacode")), " ", DtTable.Rows(i)("locacode")),
                            "",
                            IIf(IsDBNull(DtTable.Rows(i)("itemcode")), " ", DtTable.Rows(i)("itemcode")),
                            "",
                            IIf(IsDBNull(DtTable.Rows(i)("refitemcode")), " ", DtTable.Rows(i)("refitemcode")),
                            "",
                            IIf(IsDBNull(DtTable.Rows(i)("itemdesc")), " ", DtTable.Rows(i)("itemdesc")),
                            IIf(IsDBNull(DtTable.Rows(i)("pkngunit")), " ", DtTable.Rows(i)("pkngunit")),
                            IIf(IsDBNull(DtTable.Rows(i)("qty")), 0, DtTable.Rows(i)("qty")),
                            IIf(IsDBNull(DtTable.Rows(i)("rate")), 0, DtTable.Rows(i)("rate")),
                            IIf(IsDBNull(DtTable.Rows(i)("amount")), 0, DtTable.Rows(i)("amount"))
                }
                DataGridView1.Rows.Add(row)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every grid data error is cancelled with no message, which also hides the grid's default
    ''' error dialog when a string cell value does not fit its column's ValueType.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' e.RowIndex is -1 when a header cell is clicked and is passed on unchanged to DataGridUpdate.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If Not AddMode > 0 Then Exit Sub
        Call DataGridUpdate(e.RowIndex, False, False)
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If Not AddMode > 0 Then Exit Sub
        Call DataGridUpdate(e.RowIndex, False, True)
    End Sub

    ''' <summary>
    ''' F2 always passes row 0 with both flags True, whatever cell is current, and only while
    ''' AddMode is above zero.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If Not AddMode > 0 Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F2 : Call DataGridUpdate(0, True, True)
        End Select
    End Sub

    ''' <summary>
    ''' Recomputes totals after a row is removed by the user, matching what BDel does after its own
    ''' removal.
    ''' </summary>
    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow
        Call RefrTotal()
    End Sub

End Class
