' The form's menu handlers export the grid or close the form. Account-code fields for the
' from-branch and to-branch sides can be looked up with a help window and are checked against the
' year-tagged glaccts table. A copy action puts the form into add mode, and another method builds
' an HTML transfer document from the header controls and grid rows. Both account fields work the
' same way: the help button or F2 opens a lookup only while AddMode is at least 1, and leaving a
' field fills its description and rejects unmatched codes in add mode. cmdCopy_Click raises
' AddMode from 0 to 1, which turns these lookups and rejections on.
Imports System.Text
Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

#Region "Misc Functions"

    ''' <summary>
    ''' Exports only when the grid has at least one row. The default file name is the trimmed form
    ''' name plus .xls, and the chosen path is passed with the grid to ExportToCsv.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        If DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Data Exist to Export!")
            Exit Sub
        End If

        Dim ExpFile As New SaveFileDialog
        ExpFile.Filter = "Excel Documents (*.xls)|*.xls"
        ExpFile.FileName = Trim(Me.Name) & ".xls"

        ' Nothing is written if the dialog is cancelled.
        If ExpFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ExportToCsv(DataGridView1, ExpFile.FileName)
        End If
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ShowNStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowNStock.Click

    End Sub

#End Region

    

#Region "Help Function"

    'Help Window to Enquire Accounts Code
    Private Sub h_gltobranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_gltobranch.Click
        ' Lookups run only in add mode (AddMode 1 or more). The account list is scoped to the
        ' to-branch code, and Val turns blank or non-numeric text into 0.
        If AddMode < 1 Then Exit Sub
        ' A non-empty result replaces the typed code, and an empty result leaves it unchanged.
        ' Focus goes back to the field, so its LostFocus check runs again once the user leaves it.
        Dim sHelp As String = HelpShow("acctcode", Me.Name, gltobranch.Text, "acctcode", Val(tobrancode.Text), "") : If sHelp <> "" Then gltobranch.Text = sHelp
        gltobranch.Focus()
    End Sub

    Private Sub gltobranch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gltobranch.KeyDown
        If AddMode < 1 Then Exit Sub
        ' Same lookup as the help button, started by F2; other keys are ignored here.
        If e.KeyCode = Keys.F2 Then
            Dim sHelp As String = HelpShow("acctcode", Me.Name, gltobranch.Text, "acctcode", Val(tobrancode.Text), "") : If sHelp <> "" Then gltobranch.Text = sHelp
            gltobranch.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Fills the description from glaccts and checks the code. It runs in any mode but complains
    ''' only in add mode.
    ''' </summary>
    Private Sub gltobranch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles gltobranch.LostFocus
        Dim dt As DataTable
        ' Clearing first means a blank or unmatched code always ends with an empty description,
        ' which is how the check below spots an invalid code.
        gltobranch_desc.Text = ""
        If Len(Trim(gltobranch.Text)) <> 0 Then
            ' The table name is glaccts followed by sYearTag. Single quotes in the code are
            ' doubled, so A'B is sent as 'A''B' and the literal stays well formed.
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(tobrancode.Text) & " and acctcode='" & Replace(gltobranch.Text, "'", "''") & "' "
            dt = getdata(dsnCompType, dsnCompStr, mQuery)
            If dt.Rows.Count >= 1 Then
                ' Only the first matching row is used. A null description shows as empty text,
                ' which the check below then treats as invalid.
                gltobranch_desc.Text = IIf(IsDBNull(dt.Rows(0)("acctdesc")), "", dt.Rows(0)("acctdesc"))
            End If
        End If
        ' A non-blank code without a description (no row, or a null acctdesc) is rejected in add
        ' mode. Focus is forced back so the user must correct it.
        If Len(Trim(gltobranch.Text)) <> 0 And gltobranch_desc.Text = "" And AddMode >= 1 Then
            MsgBox("Invalid Code, Please re-enter correct one!")
            gltobranch.Focus()
        End If
        Exit Sub

    End Sub

    'Help Window to Enquire Accounts Code
    Private Sub h_glfmbranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_glfmbranch.Click
        ' Mirror of the to-branch lookup, scoped by fmbrancode instead of tobrancode.
        If AddMode < 1 Then Exit Sub
        Dim sHelp As String = HelpShow("acctcode", Me.Name, glfmbranch.Text, "acctcode", Val(fmbrancode.Text), "") : If sHelp <> "" Then glfmbranch.Text = sHelp
        glfmbranch.Focus()
    End Sub

    Private Sub glfmbranch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles glfmbranch.KeyDown
        If AddMode < 1 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            Dim sHelp As String = HelpShow("acctcode", Me.Name, glfmbranch.Text, "acctcode", Val(fmbrancode.Text), "") : If sHelp <> "" Then glfmbranch.Text = sHelp
            glfmbranch.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same validation as gltobranch_LostFocus, but against the from-branch code and its own
    ''' description box.
    ''' </summary>
    Private Sub glfmbranch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfmbranch.LostFocus
        Dim dt As DataTable
        glfmbranch_desc.Text = ""

        If Len(Trim(glfmbranch.Text)) <> 0 Then
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(fmbrancode.Text) & " and acctcode='" & Replace(glfmbranch.Text, "'", "''") & "' "
            dt = getdata(dsnCompType, dsnCompStr, mQuery)

            If dt.Rows.Count >= 1 Then
                glfmbranch_desc.Text = IIf(IsDBNull(dt.Rows(0)("acctdesc")), "", dt.Rows(0)("acctdesc"))
            End If

        End If
        If Len(Trim(glfmbranch.Text)) <> 0 And glfmbranch_desc.Text = "" And AddMode >= 1 Then
            MsgBox("Invalid Code, Please re-enter correct one!")
            glfmbranch.Focus()
        End If


        Exit Sub

    End Sub


#End Region

 
    ''' <summary>
    ''' Always switches to the first tab. If the form is idle (AddMode equals vbEmpty, which is 0),
    ''' it starts a new voucher with a placeholder number, the current date and no current record.
    ''' It then sets AddMode to vbNull, which is 1 and so enables the account lookups above. In any
    ''' other mode only the tab switch and the ActiForm call happen.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = vbEmpty Then
            vochno.Text = "**NEW**"
            CurRec = vbEmpty
            vochdate.Value = Now()
            AddMode = vbNull
        End If
        ' ActiForm is called whether or not a new voucher was started.
        ActiForm()
    End Sub

    ''' <summary>
    ''' Builds one HTML page string in order: company name and title, a challan and date header, one
    ''' table row per grid row, three signature lines and an acknowledgement note.
    ''' </summary>
    Private Function ConvertToHtml() As String
        Dim sb As StringBuilder

        Dim i As Integer


        sb = New StringBuilder()
        sb.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        sb.Append("<head>")

        sb.Append("<title>")
        sb.Append("</title>")

        sb.Append("<style>")

        sb.Append("p.ex1 {")
        sb.Append("padding-bottom: 25px;")
        sb.Append("}")

        sb.Append("</style>")
        sb.Append("</head>")
        'Generate Header From Here

        sb.Append("<body>")
        sb.Append("<br />")
        sb.Append("<center><h1>" + scompnameprint + "</center></h1>")
        sb.Append("<center><h3>Inter Branch Transfer</center></h3>")
        sb.Append("</p>")
        sb.Append("</p>")

        sb.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        sb.Append("<tr align='left' valign='top'>")
        sb.Append("<td width='90px' align='left' valign='top'>Challan :</td>")
        sb.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        ' The challan shows the voucher type, a dash, then the voucher number. For example, type
        ' IB and number 12 give "IB - 12".
        sb.Append(vochtype.Text + " - " + vochno.Text)
        sb.Append("</td>")

        sb.Append("<td width='90px' align='right' valign='top'>Date :</td>")
        sb.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        ' The date is written as a two-digit day, abbreviated month name and four-digit year,
        ' separated by hyphens.
        sb.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        sb.Append("</td>")
        sb.Append("</tr>")
        sb.Append("</table>")
        sb.Append("</p>")
        sb.Append("</p>")


        sb.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        sb.Append("style='border: solid 1px Silver; font-size: x-small;'>")

        sb.Append("<tr align='center' valign='top'>")
        sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sb.Append("<strong>")
        sb.Append("S.No.")
        sb.Append("</strong>")
        sb.Append("</td>")

        sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sb.Append("<strong>")
        sb.Append("Item_Code")
        sb.Append("</strong>")
        sb.Append("</td>")

        sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sb.Append("<strong>")
        sb.Append("Item_Description")
        sb.Append("</strong>")
        sb.Append("</td>")

        sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        sb.Append("<strong>")
        sb.Append("Qty")
        sb.Append("</strong>")
        sb.Append("</td>")
        sb.Append("</tr>")

        'Generate the Item Table

        For i = 0 To DataGridView1.Rows.Count - 1
            ' Rows follow the grid's order, reading the tranno, itemcode, itemdesc and qty cells
            ' by column name. If any of those columns is missing from the grid, the name lookup
            ' raises an exception.
            sb.Append("<tr align='left' valign='top'>")
            sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sb.Append(DataGridView1.Rows(i).Cells("tranno").Value)
            sb.Append("</td>")
            sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            sb.Append(DataGridView1.Rows(i).Cells("itemcode").Value)
            sb.Append("</td>")
            sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            sb.Append(DataGridView1.Rows(i).Cells("itemdesc").Value)
            sb.Append("</td>")
            sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            sb.Append(DataGridView1.Rows(i).Cells("qty").Value)
            sb.Append("</td>")
            sb.Append("</tr>")
        Next

        sb.Append("</table>")
        'Generate the Table
        sb.Append("<br />")
        sb.Append("<br />")
        sb.Append("<br />")
        sb.Append("<br />")

        ' Three equal-width signature lines, with their captions (Accounts, Customer, Store) in
        ' the row below.
        sb.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size: small;'>")
        sb.Append("<tr align='center' valign='top'>")
        sb.Append("<td width='200px' align='center' valign='top' ><hr style='border: 1px solid black;'/></td>")
        sb.Append("<td width='200px' align='center' valign='top' ><hr style='border: 1px solid black;'/></td>")
        sb.Append("<td width='200px' align='center' valign='top' ><hr style='border: 1px solid black;'/></td>")
        sb.Append("</tr>")

        sb.Append("<tr align='center' valign='top'>")
        sb.Append("<td width='200px' align='center' valign='top' >Accounts</td>")
        sb.Append("<td width='200px' align='center' valign='top' >Customer</td>")
        sb.Append("<td width='200px' align='center' valign='top' >Store</td>")
        sb.Append("</tr>")
        sb.Append("</table>")

        sb.Append("<br />")
        sb.Append("<br />")

        ' A left-aligned acknowledgement paragraph ends the page body.
        sb.Append("<table align='left' cellpadding='5' cellspacing='0' style='font-size: small;'>")
        sb.Append("<tr align='left' valign='top'>")
        sb.Append("<td width='400px' align='left' valign='top' >")
        sb.Append("Received above goods in sound condition. Company would not be responsible for any shortage/damage after acknowledgement.")
        sb.Append("</td>")

        sb.Append("</tr>")
        sb.Append("</table>")

        sb.Append("</body>")
        sb.Append("</html>")

        ' The caller receives the markup as a single string; nothing is written to disk here.
        Return sb.ToString()
    End Function

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
