Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves an inter-branch stock transfer voucher under one voucher number at both branches. The
    ''' order is: validate the form, assign a number if the voucher is new, then write the header,
    ''' item lines and ledger link rows for the from-branch, then repeat for the to-branch. Each
    ''' table is rewritten with a soft-cancel pattern: existing rows get iscancel=1, new rows go in
    ''' with iscancel=0, and only then are the still-cancelled rows deleted. A failed insert can
    ''' therefore switch the old rows back on. Most errors show a message and end the method at
    ''' once.
    ''' </summary>
    Private Sub cmdsav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSav.Click
        Dim bRetStat As Boolean
        Dim mtranSql, mLTrancode As String
        Dim mFmLocacode, mToLocacode As Double

        ' RefrTotal runs before any check, so it runs even when the save is then rejected.
        Call RefrTotal()
        ' VariantType.Empty is the enum value 0, so this sets the error counter back to zero for
        ' this attempt.
        misErrors = VariantType.Empty
        ' Every check below is guarded by misErrors <= 0, so only the first failing check shows
        ' its message and the later ones are skipped.
        If misErrors <= 0 And IsDBNull(vochdate.Value) = True Then
            MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Val reads only the leading number of the text. A blank or non-numeric branch gives 0 and
        ' fails this check, and so does a negative one.
        If misErrors <= 0 And Val(tobrancode.Text) <= 0 Then
            MsgBox("Invalid To Branch, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And Val(fmbrancode.Text) <= 0 Then
            MsgBox("Invalid From Branch, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Compares the parsed numbers, not the text, so "5" and "05" count as the same branch and
        ' are rejected.
        If misErrors <= 0 And Val(fmbrancode.Text) = Val(tobrancode.Text) Then
            MsgBox("From and To Branch should be changed, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If

        ' Any failure among the form checks moves focus to the date field before leaving.
        If misErrors > 0 Then
            vochdate.Focus()
            Exit Sub
        End If


        Dim nQty As Double
        Dim mdate As DateTime

        mdate = vochdate.Value
        ' The date is also checked by ChckPerd. A False result blocks the save with its own
        ' message, and this exit does not move focus.
        bRetStat = ChckPerd(vochdate.Value)
        If bRetStat = False Then
            MsgBox("Invalid Date", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors > 0 Then
            Exit Sub
        End If

        ' Clears the shared message state. Every later step is guarded on mErrMessage being empty,
        ' so a leftover message would skip them all.
        Me.txtMessage.Text = ""
        misErrors = VariantType.Empty
        mErrMessage = ""


        ' A voucher number is made only when the box is blank or holds the "**NEW**" marker. An
        ' existing number is kept and the save becomes an edit.
        If Len(Trim(vochno.Text)) <= 0 Or vochno.Text = "**NEW**" Then

            ' Finds the highest voucher number of this type whose first four characters equal the
            ' voucher date as yyMM. The brancode is not filtered, so numbers run across all
            ' branches.
            mtranSql = "select max(vochno) as MaxVochno "
            mtranSql = mtranSql & "from glmast" & sYearTag & " "
            mtranSql = mtranSql & "where vochtype=? "
            mtranSql = mtranSql & "and left(vochno,4)='" & Format(mdate, "yyMM") & "' "

            ' The single ? in the query is bound to the voucher type passed after the SQL text.
            Dim ntrantab As DataTable = getdata(dsnCompType, dsnCompStr, mtranSql, Me.vochtype.Text)
            If ntrantab.Rows.Count >= 1 Then
                ' A NULL maximum means no voucher of this type has that prefix yet, so numbering
                ' starts at the prefix followed by 00001.
                If IsDBNull(ntrantab.Rows(0).Item("MaxVochno")) = True Then
                    vochno.Text = Format(mdate, "yyMM") & "00001"
                Else
                    ' Val turns the stored number into a numeric value and adds one. The
                    ' nine-digit format puts back any leading zero that Val dropped, so 012300004
                    ' becomes 012300005, not 12300005.
                    vochno.Text = Format(Val(ntrantab.Rows(0).Item("maxvochno")) + 1, "000000000")
                End If
            Else
                vochno.Text = Format(mdate, "yyMM") & "00001"
            End If
        End If

        ' Criteria for the from-branch header. The two ? are bound to the trimmed voucher type and
        ' number passed to check_tranexist.
        mQuery = "brancode=" & Val(fmbrancode.Text) & " and vochtype=? "
        mQuery = mQuery & "and vochno=? "

        Dim neditmode As Boolean = check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery, Trim(vochtype.Text), Trim(vochno.Text))
        ' When the header already exists, nothing is inserted. The update below still runs, so a
        ' new voucher and an edited one end with the same header values.
        If neditmode = True Then

        Else
            ' Inserts only the key, audit and cancel columns. The update that follows fills in the
            ' branches, account codes and descriptions.
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,vochdate,iscancel,cancuser,cancdttm,entruser,entrdttm) "
            mQuery = mQuery & "Values(" & Val(fmbrancode.Text) & ",?,"
            mQuery = mQuery & "?,'" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "0,'','',?,'" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
            mQuery = mQuery & ")"

            ' exec_sql returns a message string, and an empty (or blank) result is treated as
            ' success throughout this method.
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text, sUserId)
            If Len(Trim(mErrMessage)) <= 0 Then
                ' VariantType.Null is an enum value, so CurRec is set to that number, the same
                ' value used again after the later inserts.
                CurRec = VariantType.Null
            Else
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If
        If Len(Trim(mErrMessage)) <= 0 Then

            ' Writes the full from-branch header. The update runs after the insert, so it also
            ' refreshes the date and branches of an edited voucher.
            mQuery = "Update glmast" & sYearTag & " Set "
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "tobrancode=" & Val(tobrancode.Text) & ","
            mQuery = mQuery & "fmbrancode=" & Val(fmbrancode.Text) & ","
            mQuery = mQuery & "corrcode=?,"
            ' corrdesc and prtyname both take the from-branch account description. Single quotes
            ' are doubled because this text is placed inside the SQL, not bound.
            mQuery = mQuery & "corrdesc='" & Replace(Me.glfmbranch_desc.Text, "'", "''") & "',"
            mQuery = mQuery & "prtyname='" & Replace(Me.glfmbranch_desc.Text, "'", "''") & "',"
            mQuery = mQuery & "glfmbranch=?,"
            mQuery = mQuery & "gltobranch=?,"
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "updtuser=?,"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
            mQuery = mQuery & "where brancode=" & Val(fmbrancode.Text) & " and vochtype=? and vochno=? "
            ' The parameters fill the ? in order: corrcode, glfmbranch, gltobranch, updtuser,
            ' vochtype, vochno. On this side corrcode therefore receives the from-branch account
            ' (glfmbranch.Text).
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, Me.glfmbranch.Text, Me.glfmbranch.Text, Me.gltobranch.Text, sUserId, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If

        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Soft-cancels every existing item line of this voucher at the from-branch. The new
            ' lines go in active, and the cancelled ones are deleted only after the insert
            ' succeeds.
            mQuery = "update ictran" & sYearTag & " set iscancel=1 Where brancode=" & Val(fmbrancode.Text) & " and "
            mQuery = mQuery & "vochtype=? and vochno=? "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If


        ' Looks up the stock location of each branch once, before the loops, so every line of a
        ' side gets the same locacode. Val makes a non-numeric result 0.
        mFmLocacode = Val(getitem(dsnCompType, dsnCompStr, "select isnull(locacode,0) from icloca where brancode=" & Val(fmbrancode.Text) & ""))
        mToLocacode = Val(getitem(dsnCompType, dsnCompStr, "select isnull(locacode,0) from icloca where brancode=" & Val(tobrancode.Text) & ""))
        Dim MergeSql As String = ""
        ' MergeArgs holds the parameter values for the whole batch, in the order the ? appear
        ' across all the concatenated statements, two per line.
        Dim MergeArgs As New List(Of Object)


        MergeSql = ""


        If Len(Trim(mErrMessage)) <= 0 Then
            ' mtranno numbers the kept lines from 1 without gaps. Skipped grid rows do not use up
            ' a number.
            mtranno = 0

            For i As Integer = 0 To DataGridView1.Rows.Count - 1

                ' Rows whose item code cell is DBNull, such as an empty row, are skipped before
                ' anything is read from them.
                If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) = True Then Continue For

                nQty = 0
                If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                    nQty = 0
                Else
                    ' Quantities are stored as absolute values, so a grid value of -5 is saved as
                    ' 5. The sign of the movement comes from drcrsign below, not from qty.
                    nQty = Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value))
                End If


                ' A blank or spaces-only item code, or a quantity of zero, also skips the row.
                ' Only rows passing both tests get a tranno and an insert.
                If Len(Trim(DataGridView1.Rows(i).Cells("itemcode").Value)) = 0 Or nQty = 0 Then
                    Continue For
                End If

                mtranno = mtranno + 1

                ' Each line becomes one INSERT ending in a semicolon. The whole set is sent in a
                ' single exec_sql call after the loop.
                MergeSql = MergeSql & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                MergeSql = MergeSql & "vochdate,locacode,itemcode,itemdesc,pkngunit,"
                MergeSql = MergeSql & "qty,rate,amount,discpct,discamnt,staxpct,staxamnt,netamnt,"
                MergeSql = MergeSql & "commpct,commamnt,"
                MergeSql = MergeSql & "stcktran,calccost,costqty,costrate,costamnt,"
                MergeSql = MergeSql & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                MergeSql = MergeSql & "iscancel) "
                ' Branch and tranno are written into the text as literals, while voucher type and
                ' number go through ? with their values added to MergeArgs.
                MergeSql = MergeSql & "Values(" & Val(fmbrancode.Text) & ",?,?," & mtranno & ","
                MergeArgs.AddRange({vochtype.Text, vochno.Text})
                ' The date here uses yyyy-MM-dd, while the header statements use yyyy/MM/dd.
                MergeSql = MergeSql & "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"
                MergeSql = MergeSql & "" & mFmLocacode & ","
                ' The DBNull case cannot happen here, since the row was skipped above. The item
                ' code is written through Val, so it is stored as a number.
                If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("itemcode").Value) & ","
                End If

                ' A DBNull description or packing unit is stored as an empty string. Otherwise the
                ' text is trimmed and its quotes are doubled.
                If IsDBNull(DataGridView1.Rows(i).Cells("itemdesc").Value) = True Then
                    MergeSql = MergeSql & "'',"
                Else
                    MergeSql = MergeSql & "'" & Replace(Trim(DataGridView1.Rows(i).Cells("itemdesc").Value), "'", "''") & "',"
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("pkngunit").Value) = True Then
                    MergeSql = MergeSql & "'',"
                Else
                    MergeSql = MergeSql & "'" & Replace(Trim(DataGridView1.Rows(i).Cells("pkngunit").Value), "'", "''") & "',"
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    ' Quantity, rate and amount are written as numbers from Val. DBNull becomes 0,
                    ' which keeps the value count matched to the 31 columns.
                    MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                End If

                ' These four zeros fill discpct, discamnt, staxpct and staxamnt, so a transfer
                ' line carries no discount or tax.
                MergeSql = MergeSql & "0,"
                MergeSql = MergeSql & "0,"
                MergeSql = MergeSql & "0,"
                MergeSql = MergeSql & "0,"

                ' netamnt is set equal to amount. The gltranlink insert below reads netamnt as the
                ' posted value, so amount 500 posts 500.
                If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                End If

                ' These two zeros are commpct and commamnt.
                MergeSql = MergeSql & "0,"
                MergeSql = MergeSql & "0,"

                ' stcktran and calccost are both 1 for every transfer line.
                MergeSql = MergeSql & "1,"
                MergeSql = MergeSql & "1,"

                ' costqty, costrate and costamnt repeat the line's quantity, rate and amount.
                If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                End If

                ' The from-branch line is the credit side: drcrtype 'C' with drcrsign -1, zero
                ' debit quantity and amount, then the quantity and amount in crqty and cramount.
                MergeSql = MergeSql & "'C',-1,"
                MergeSql = MergeSql & "0,"
                MergeSql = MergeSql & "0,"

                If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                End If

                If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                    MergeSql = MergeSql & "0,"
                Else
                    MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                End If

                ' The last value is iscancel 0, so the new line is active and survives the later
                ' delete of cancelled rows.
                MergeSql = MergeSql & "0);"

            Next
        End If


        If Len(Trim(mErrMessage)) <= 0 Then

            ' When every grid row was skipped the batch is empty and nothing runs. The old lines
            ' stay cancelled and are removed by the delete below.
            If Len(MergeSql) > 0 Then
                Dim mInsError As String = ""

                mInsError = exec_sql(dsnCompType, dsnCompStr, MergeSql, MergeArgs.ToArray())
                ' If the batch fails, the old lines are switched back to active so the previous
                ' content of the voucher is restored. The error is shown along with the full batch
                ' SQL.
                If Len(Trim(mInsError)) > 0 Then

                    mQuery = "update ictran" & sYearTag & " set iscancel=0 "
                    mQuery = mQuery & "Where brancode=" & Val(fmbrancode.Text) & " and  vochtype=? and vochno=? "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                    If Len(Trim(mErrMessage)) > 0 Then
                        MsgBox(mQuery & " - " & mErrMessage)
                        Exit Sub
                    Else
                        MsgBox(mInsError & " - " & MergeSql)
                        Exit Sub
                    End If
                End If

            End If


        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Removes the lines that are still cancelled, which are the rows from before this
            ' save. The new lines have iscancel 0 and stay.
            mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and brancode=" & Val(fmbrancode.Text) & " and vochtype=? and vochno=? "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If
        ' The same cancel, rebuild and delete pattern now runs for the ledger tables. In this
        ' chain each failure only shows a message, and because every later step sits inside the
        ' Else branches, nothing else runs.
        mQuery = "update gltran" & sYearTag & " set iscancel=1 where brancode=" & Val(fmbrancode.Text) & " and "
        mQuery = mQuery & "vochtype=? and vochno=? "
        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
        If Len(Trim(mErrMessage)) <> 0 Then
            MsgBox(mErrMessage & " - " & mQuery)
        Else
            mQuery = "update gltranlink" & sYearTag & " set iscancel=1 where "
            mQuery = mQuery & "brancode=" & Val(fmbrancode.Text) & " and vochtype=? and vochno=? "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
            If Len(Trim(mErrMessage)) <> 0 Then
                MsgBox(mErrMessage & " - " & mQuery)
            Else
                mLTrancode = "TO RECORD TRANSFER OF STOCK "
                mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,pctrcode,iscancel) "
                ' Builds one gltranlink row per active from-branch item line. The debit account is
                ' the header's corrcode (set above to glfmbranch), the credit account is the
                ' purccode of the item's control record, and both amounts are the line's netamnt,
                ' or 0 when NULL.
                mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                mQuery = mQuery & "a.corrcode,d.purccode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                ' Debit and credit remarks are the same text: the trimmed item description and the
                ' header's prtyname, with either part empty when its join finds no row.
                mQuery = mQuery & "'Item Transferred: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                mQuery = mQuery & "'Item Transferred: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                mQuery = mQuery & "a.refno,a.pctrcode,0 "
                ' Left joins keep every item line. A missing item or control record gives a NULL
                ' purccode instead of dropping the line.
                mQuery = mQuery & "From (((ictran" & sYearTag & " b "
                mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno) "
                mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode) "
                mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode) "
                ' Only active lines are selected. The old cancelled lines were deleted above, so
                ' these are exactly the lines just inserted.
                mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                mQuery = mQuery & "and b.brancode=" & Val(fmbrancode.Text) & " and b.vochtype=? and b.vochno=? "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                If Len(Trim(mErrMessage)) <> 0 Then
                    MsgBox(mErrMessage & " - " & mQuery)
                Else
                    ' Only gltranlink gets new rows in this method. gltran rows for this voucher
                    ' and branch are cancelled above and deleted here.
                    mQuery = "delete from gltran" & sYearTag & " where (iscancel is not null and iscancel>=1) and brancode=" & Val(fmbrancode.Text) & " and vochtype=? and vochno=? "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                    If Len(Trim(mErrMessage)) <> 0 Then
                        MsgBox(mErrMessage & " - " & mQuery)
                    Else
                        mQuery = "delete from gltranlink" & sYearTag & " where (iscancel is not null and iscancel>=1) and brancode=" & Val(fmbrancode.Text) & " and vochtype=? and vochno=? "
                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                        If Len(Trim(mErrMessage)) <> 0 Then
                            MsgBox(mErrMessage & " - " & mQuery)
                        Else
                            ' From here the same steps repeat for the to-branch, under the same
                            ' voucher type and number but with brancode set to the to-branch.
                            mQuery = "brancode=" & Val(tobrancode.Text) & " and vochtype=? "
                            mQuery = mQuery & "and vochno=? "

                            neditmode = check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery, Trim(vochtype.Text), Trim(vochno.Text))
                            If neditmode = True Then

                            Else
                                ' The to-branch header insert has no vochdate column. The update
                                ' below writes the date.
                                mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,iscancel,cancuser,cancdttm,entruser,entrdttm) "
                                mQuery = mQuery & "Values(" & Val(tobrancode.Text) & ",?,"
                                mQuery = mQuery & "?,"
                                mQuery = mQuery & "0,'','',?,'" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
                                mQuery = mQuery & ")"

                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text, sUserId)
                                If Len(Trim(mErrMessage)) <= 0 Then
                                    CurRec = VariantType.Null
                                Else
                                    MsgBox(mErrMessage)
                                    Exit Sub
                                End If
                            End If
                            If Len(Trim(mErrMessage)) <= 0 Then

                                mQuery = "Update glmast" & sYearTag & " Set "
                                mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
                                mQuery = mQuery & "tobrancode=" & Val(tobrancode.Text) & ","
                                mQuery = mQuery & "fmbrancode=" & Val(fmbrancode.Text) & ","
                                mQuery = mQuery & "corrcode=?,"
                                ' On this side the descriptions come from the to-branch account
                                ' description.
                                mQuery = mQuery & "corrdesc='" & Replace(Me.gltobranch_desc.Text, "'", "''") & "',"
                                mQuery = mQuery & "prtyname='" & Replace(Me.gltobranch_desc.Text, "'", "''") & "',"
                                mQuery = mQuery & "glfmbranch=?,"
                                mQuery = mQuery & "gltobranch=?,"
                                mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
                                mQuery = mQuery & "updtuser=?,"
                                mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                                mQuery = mQuery & "where brancode=" & Val(tobrancode.Text) & " and vochtype=? and vochno=? "
                                ' Bound in order as corrcode, glfmbranch, gltobranch, updtuser,
                                ' vochtype, vochno. Here corrcode receives the to-branch account
                                ' (gltobranch.Text), which the to-branch link rows later use as
                                ' their credit account.
                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, Me.gltobranch.Text, Me.glfmbranch.Text, Me.gltobranch.Text, sUserId, vochtype.Text, vochno.Text)
                                If Len(Trim(mErrMessage)) > 0 Then
                                    MsgBox(mErrMessage)
                                    Exit Sub
                                End If

                            End If

                            If Len(Trim(mErrMessage)) <= 0 Then
                                ' Soft-cancels the to-branch lines before they are rebuilt, so a
                                ' failed batch can restore them.
                                mQuery = "update ictran" & sYearTag & " set iscancel=1 Where brancode=" & Val(tobrancode.Text) & " and "
                                mQuery = mQuery & "vochtype=? and vochno=? "
                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                If Len(Trim(mErrMessage)) > 0 Then
                                    MsgBox(mErrMessage)
                                    Exit Sub
                                End If
                            End If

                            ' The from-branch batch has already run, so the SQL and the parameter
                            ' list are emptied to start the to-branch batch.
                            MergeSql = ""
                            MergeArgs.Clear()
                            If Len(Trim(mErrMessage)) <= 0 Then
                                mtranno = 0

                                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                                    If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) = True Then Continue For

                                    Dim mQty As Double = 0
                                    If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                                    Else
                                        mQty = Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value))
                                    End If

                                    ' The filter differs from the from-branch loop. A row is kept
                                    ' only if Val of its item code and its quantity are both
                                    ' nonzero. An item code with no leading digits gives Val 0 and
                                    ' is skipped here.
                                    If Val(DataGridView1.Rows(i).Cells("itemcode").Value) <> 0 And mQty <> 0 Then
                                        mtranno = mtranno + 1
                                        ' The to-branch insert has 30 columns and no pkngunit. It
                                        ' uses the to-branch location, and its value order
                                        ' otherwise matches the from-branch statement.
                                        MergeSql = MergeSql & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                                        MergeSql = MergeSql & "vochdate,locacode,itemcode,itemdesc,"
                                        MergeSql = MergeSql & "qty,rate,amount,discpct,discamnt,staxpct,staxamnt,netamnt,"
                                        MergeSql = MergeSql & "commpct,commamnt,"
                                        MergeSql = MergeSql & "stcktran,calccost,costqty,costrate,costamnt,"
                                        MergeSql = MergeSql & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                                        MergeSql = MergeSql & "iscancel) "
                                        MergeSql = MergeSql & "Values(" & Val(tobrancode.Text) & ",?,?," & mtranno & ","
                                        MergeArgs.AddRange({vochtype.Text, vochno.Text})
                                        MergeSql = MergeSql & "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"
                                        MergeSql = MergeSql & "" & mToLocacode & ","
                                        If IsDBNull(DataGridView1.Rows(i).Cells("itemcode").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("itemcode").Value) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("itemdesc").Value) = True Then
                                            MergeSql = MergeSql & "'',"
                                        Else
                                            MergeSql = MergeSql & "'" & Replace(Trim(DataGridView1.Rows(i).Cells("itemdesc").Value), "'", "''") & "',"
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                                        End If
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0,"
                                        If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                                        End If
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0,"

                                        MergeSql = MergeSql & "1,"
                                        MergeSql = MergeSql & "1,"
                                        If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("rate").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("rate").Value) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                                        End If
                                        ' The to-branch line is the debit side: drcrtype 'D' with
                                        ' drcrsign 1, the quantity and amount in drqty and
                                        ' dramount, and zero credit quantity and amount.
                                        MergeSql = MergeSql & "'D',1,"
                                        If IsDBNull(DataGridView1.Rows(i).Cells("qty").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Math.Abs(Val(DataGridView1.Rows(i).Cells("qty").Value)) & ","
                                        End If
                                        If IsDBNull(DataGridView1.Rows(i).Cells("amount").Value) = True Then
                                            MergeSql = MergeSql & "0,"
                                        Else
                                            MergeSql = MergeSql & "" & Val(DataGridView1.Rows(i).Cells("amount").Value) & ","
                                        End If
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0,"
                                        MergeSql = MergeSql & "0);"
                                    End If
                                Next
                            End If


                            If Len(Trim(mErrMessage)) <= 0 Then

                                If Len(MergeSql) > 0 Then
                                    Dim mInsError As String = ""

                                    mInsError = exec_sql(dsnCompType, dsnCompStr, MergeSql, MergeArgs.ToArray())
                                    ' If the to-branch batch fails, its old lines are made active
                                    ' again. The from-branch changes already written are left as
                                    ' they are.
                                    If Len(Trim(mInsError)) > 0 Then

                                        mQuery = "update ictran" & sYearTag & " set iscancel=0 "
                                        mQuery = mQuery & "Where brancode=" & Val(tobrancode.Text) & " and  vochtype=? and vochno=? "
                                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                        If Len(Trim(mErrMessage)) > 0 Then
                                            MsgBox(mQuery & " - " & mErrMessage)
                                            Exit Sub
                                        Else
                                            MsgBox(mInsError & " - " & MergeSql)
                                            Exit Sub
                                        End If
                                    End If

                                End If


                            End If

                            If Len(Trim(mErrMessage)) <= 0 Then
                                ' Removes the replaced to-branch lines that are still marked
                                ' cancelled.
                                mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and brancode=" & Val(tobrancode.Text) & " and vochtype=? and vochno=? "
                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                If Len(Trim(mErrMessage)) > 0 Then
                                    MsgBox(mErrMessage)
                                    Exit Sub
                                End If
                            End If
                            If Len(Trim(mErrMessage)) <= 0 Then
                                ' Recomputes the from-branch lines as amount minus discamnt plus
                                ' staxamnt, with NULLs read as 0, and sets commamnt2 to 0. For
                                ' example, amount 500 with both at 0 gives 500. The from-branch
                                ' link rows were already built from netamnt above.
                                mQuery = "update ictran" & sYearTag & " set commamnt2=0,amtbcomm2=(amount-isnull(discamnt,0))+isnull(staxamnt,0),netamnt=(amount-isnull(discamnt,0))+isnull(staxamnt,0) Where vochtype=? and vochno=? and brancode=" & Val(fmbrancode.Text) & " "
                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                If Len(Trim(mErrMessage)) > 0 Then
                                    MsgBox(mErrMessage)
                                    Exit Sub
                                End If
                            End If

                            ' The ledger rebuild for the to-branch follows the same cancel, insert
                            ' and delete order as the from-branch.
                            mQuery = "update gltran" & sYearTag & " set iscancel=1 where brancode=" & Val(tobrancode.Text) & " and "
                            mQuery = mQuery & "vochtype=? and vochno=? "
                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                            If Len(Trim(mErrMessage)) <> 0 Then
                                MsgBox(mErrMessage & " - " & mQuery)
                            Else
                                mQuery = "update gltranlink" & sYearTag & " set iscancel=1 where "
                                mQuery = mQuery & "brancode=" & Val(tobrancode.Text) & " and vochtype=? and vochno=? "
                                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                If Len(Trim(mErrMessage)) <> 0 Then
                                    MsgBox(mErrMessage & " - " & mQuery)
                                Else
                                    mLTrancode = "TO RECORD STOCK TRANSFER "
                                    mQuery = "Insert Into gltranlink" & sYearTag & "(brancode,vochtype,vochno,vochdate,tranno,"
                                    mQuery = mQuery & "dracctcode,cracctcode,dramount,cramount,drremarks,crremarks,refno,pctrcode,iscancel) "
                                    mQuery = mQuery & "select b.brancode,b.vochtype,b.vochno,b.vochdate,b.tranno,"
                                    ' The accounts are reversed compared with the from-branch
                                    ' rows: debit is the item control's purccode and credit is the
                                    ' to-branch header's corrcode.
                                    mQuery = mQuery & "d.purccode,a.corrcode,isnull(b.netamnt,0),isnull(b.netamnt,0),"
                                    mQuery = mQuery & "'Item Transferred: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                                    mQuery = mQuery & "'Item Transferred: '+ltrim(rtrim(isnull(c.itemdesc,'')))+' Vendor: '+ltrim(rtrim(isnull(a.prtyname,''))),"
                                    mQuery = mQuery & "a.refno,a.pctrcode,0 "
                                    mQuery = mQuery & "From (((ictran" & sYearTag & " b "
                                    mQuery = mQuery & "left join glmast" & sYearTag & " a on a.brancode=b.brancode and a.vochtype=b.vochtype and a.vochno=b.vochno) "
                                    mQuery = mQuery & "left join icitems" & sYearTag & " c on c.itemcode=b.itemcode) "
                                    mQuery = mQuery & "left join icitemctrl" & sYearTag & " d on d.ctrlcode=c.ctrlcode) "
                                    mQuery = mQuery & "where (b.iscancel is null or b.iscancel<=0) "
                                    mQuery = mQuery & "and b.brancode=" & Val(tobrancode.Text) & " and b.vochtype=? and b.vochno=? "
                                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                    If Len(Trim(mErrMessage)) <> 0 Then
                                        MsgBox(mErrMessage & " - " & mQuery)
                                    Else
                                        mQuery = "delete from gltran" & sYearTag & " where (iscancel is not null and iscancel>=1) and brancode=" & Val(tobrancode.Text) & " and vochtype=? and vochno=? "
                                        mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                        If Len(Trim(mErrMessage)) <> 0 Then
                                            MsgBox(mErrMessage & " - " & mQuery)
                                        Else
                                            mQuery = "delete from gltranlink" & sYearTag & " where (iscancel is not null and iscancel>=1) and brancode=" & Val(tobrancode.Text) & " and vochtype=? and vochno=? "
                                            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, vochtype.Text, vochno.Text)
                                            If Len(Trim(mErrMessage)) <> 0 Then
                                                MsgBox(mErrMessage & " - " & mQuery)
                                            Else


                                                If Len(Trim(mErrMessage)) > 0 Then
                                                    misErrors = misErrors + 1
                                                    Me.txtMessage.Text = mErrMessage
                                                    MsgBox("Saving Failed ...... " & Trim(mErrMessage))
                                                Else
                                                    ' On success the voucher date is kept in mCurrDate,
                                                    ' add mode and the current record are reset, and the
                                                    ' form is refreshed and reactivated.
                                                    mCurrDate = vochdate.Value
                                                    AddMode = VariantType.Empty
                                                    CurRec = VariantType.Null
                                                    Call RefrForm()
                                                    Call ActiForm()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Class
