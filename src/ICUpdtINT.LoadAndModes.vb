' Drives a voucher form that shows, adds, edits and cancels one document identified by vochtype
' and vochno in the year-suffixed glmast table. Two shared fields hold the state: AddMode is
' VariantType.Empty (0) while browsing and VariantType.Null (1) while adding or editing, and
' CurRec becomes 1 only once a matching glmast row is found. Load sets the permissions and the
' starting voucher, then InitReco runs the usual chain: it looks the record up, RefrForm fills the
' fields, and ActiForm and ButtRefr enable controls from the two state fields. The New, Edit and
' Cancel buttons change those fields and re-enter that chain. Cancelling flags the document's rows
' rather than removing them.
Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' The WParam of a key message carries only the virtual key code, so Enter pressed with
        ' Shift or Ctrl also matches the Enter case below.
        Dim pressedKey As System.Windows.Forms.Keys = CType(msg.WParam.ToInt32(), System.Windows.Forms.Keys)

        Select Case pressedKey

            Case System.Windows.Forms.Keys.Enter
                ' Matching is on the exact runtime class name, so a control derived from TextBox
                ' or ComboBox under another class name gets the base handling. For the listed
                ' types, Enter is turned into a Tab keystroke and swallowed, which moves focus to
                ' the next control.
                Select Case ActiveControl.GetType.Name.ToUpper
                    Case "NUMERICUPDOWN"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "TEXTBOX"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "RADIOBUTTON"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "DATETIMEPICKER"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "COMBOBOX"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "CHECKBOX"
                        SendKeys.Send("{tab}")
                        Return True
                    Case "TABCONTROL"
                        SendKeys.Send("{tab}")
                        Return True
                    ' When a SplitContainer holds focus, the Select ends without a Return, so the
                    ' function yields Boolean's default False and the base handler is not called.
                    Case "SPLITCONTAINER"

                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)

                End Select

            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)

        End Select

    End Function

    Private Sub ICUpdtINT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim StrFile As String
        Dim StrVer As String = ""
        ' The caption shows the file version of a DLL named after this assembly in sComponentPath.
        ' If that file is missing, the version part stays blank.
        StrFile = Me.GetType.Assembly.GetName.Name
        StrFile = (StrFile & ".dll")
        If System.IO.File.Exists(sComponentPath & "\" & StrFile) Then
            Dim myFi
            myFi = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & StrFile)
            StrVer = myFi.FileVersion.ToString
        End If
        Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") " & "Ver. " & StrVer

        ' Each of the first four characters of sAccess grants one right when it is "1". For
        ' example, "1101" allows add, edit and print but not delete. Mid returns an empty string
        ' past the end, so a shorter string leaves the remaining rights off.
        AlowAdd = (Mid(sAccess, 1, 1) = "1")
        AlowEdt = (Mid(sAccess, 2, 1) = "1")
        AlowDel = (Mid(sAccess, 3, 1) = "1")
        AlowPrnt = (Mid(sAccess, 4, 1) = "1")

        ' VariantType.Empty is 0 and VariantType.Null is 1. The form uses these two values as
        ' browse/edit and not-found/found flags, and later tests compare them numerically.
        ActiInit = VariantType.Empty
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty

        vochtype.Text = sFormpara
        mCurrDate = Now

        KeyPreview = True
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty
        ' A non-blank sLinkDoc opens straight onto that voucher number. Otherwise the number is
        ' cleared, so InitReco finds nothing and shows an empty form.
        If Len(Trim(sLinkDoc)) <> 0 Then
            TabControl1.SelectedTab = TabPage1
            vochno.Text = sLinkDoc
        Else
            RefrRows()
        End If

        ' AddMode must be 0 here, because InitReco performs its lookup only in browse mode.
        AddMode = VariantType.Empty
        InitReco()
    End Sub

    Private Sub RefrRows()
        vochno.Text = ""
    End Sub

    ''' <summary>
    ''' In browse mode this decides whether the voucher in vochno exists: CurRec is reset to 0 and
    ''' set to 1 only when glmast has a row for the current vochtype and vochno. In add or edit mode
    ''' the lookup is skipped and CurRec is kept, which lets cmdNew pass in CurRec 0.
    ''' </summary>
    Private Sub InitReco()
        If AddMode = VariantType.Empty Then
            CurRec = VariantType.Empty
            AddMode = VariantType.Empty
            If Len(Trim(vochno.Text)) <> 0 Then
                mQuery = "select a.* "
                mQuery = mQuery & "from glmast" & sYearTag & " a "
                ' Single quotes in the typed values are doubled so they stay inside the SQL string
                ' literals. The same pattern is used for every text value put into a query in this
                ' file.
                mQuery = mQuery & "where a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                Dim drDocu1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                If drDocu1.Rows.Count >= 1 Then
                    CurRec = VariantType.Null
                End If
            End If
        End If

        ' RefrForm must run before ActiForm, because ButtRefr reads isCancel.Visible, which
        ' RefrForm sets from the loaded row.
        RefrForm()
        ActiForm()

    End Sub

    ''' <summary>
    ''' The reset-and-load block runs in browse mode, or in add mode when no record is loaded. With
    ''' AddMode 1 and CurRec 1 (editing), it is skipped so the values being edited are kept, and
    ''' only the description lookups further down are redone.
    ''' </summary>
    Private Sub RefrForm()
        If AddMode = VariantType.Empty Or (AddMode = VariantType.Null And CurRec = VariantType.Empty) Then
            isCancel.Visible = False
            txtMessage.Text = ""
            tobrancode.Text = sBranCode
            tobrandesc.Text = ""
            fmbrancode.Text = sBranCode
            fmbrandesc.Text = ""
            gltobranch.Text = ""
            gltobranch_desc.Text = ""
            tqty.Text = 0
            glfmbranch.Text = ""
            glfmbranch_desc.Text = ""
            ' With CurRec 0, the cleared fields stay empty in browse mode, while add mode shows
            ' "**NEW**" and the current date. With CurRec 1, the header row is reloaded from
            ' glmast.
            If CurRec <= 0 Then
                If AddMode = VariantType.Null Then
                    vochno.Text = "**NEW**"
                    vochdate.Value = Format(mCurrDate, sDTDefaultFMT)
                    fmbrancode.Text = sBranCode
                End If
            Else
                If Len(Trim(vochno.Text)) <> 0 Then
                    mQuery = "select a.* "
                    mQuery = mQuery & "from glmast" & sYearTag & " a "
                    mQuery = mQuery & "where a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                    mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                    Dim drDocu1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
                    If drDocu1.Rows.Count >= 1 Then
                        ' Any iscancel above 0 shows the cancelled marker, and a null counts as
                        ' not cancelled. ButtRefr later uses this visibility to block edit, delete
                        ' and print.
                        isCancel.Visible = IIf(IsDBNull(drDocu1.Rows(0).Item("iscancel")), False, IIf(drDocu1.Rows(0).Item("iscancel") <= 0, False, True))
                        vochno.Text = IIf(IsDBNull(drDocu1.Rows(0).Item("vochno")), "", drDocu1.Rows(0).Item("vochno"))
                        vochdate.Value = Format(drDocu1.Rows(0).Item("vochdate"), sDTDefaultFMT)
                        ' Branch codes go through Val, so a null becomes 0 and non-numeric text
                        ' yields its leading number or 0.
                        tobrancode.Text = IIf(IsDBNull(drDocu1.Rows(0).Item("tobrancode")), 0, Val(drDocu1.Rows(0).Item("tobrancode")))
                        fmbrancode.Text = IIf(IsDBNull(drDocu1.Rows(0).Item("fmbrancode")), 0, Val(drDocu1.Rows(0).Item("fmbrancode")))
                        ' A null or whitespace-only GL account is shown as an empty string rather
                        ' than as the stored value.
                        If IsDBNull(drDocu1.Rows(0).Item("gltobranch")) Then
                            gltobranch.Text = ""
                        Else
                            If Len(Trim(drDocu1.Rows(0).Item("gltobranch"))) <= 0 Then
                                gltobranch.Text = ""
                            Else
                                gltobranch.Text = drDocu1.Rows(0).Item("gltobranch")
                            End If
                        End If
                        If IsDBNull(drDocu1.Rows(0).Item("glfmbranch")) Then
                            glfmbranch.Text = ""
                        Else
                            If Len(Trim(drDocu1.Rows(0).Item("glfmbranch"))) <= 0 Then
                                glfmbranch.Text = ""
                            Else
                                glfmbranch.Text = drDocu1.Rows(0).Item("glfmbranch")
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Descriptions are looked up from whatever the code boxes currently hold, so they follow
        ' the mode: the loaded row, the default sBranCode, or an edited value. A code with no
        ' matching adbranches row leaves its description blank.
        tobrandesc.Text = ""
        mQuery = "Select * from adbranches where brancode=" & Val(tobrancode.Text) & " "
        Dim drBran1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If drBran1.Rows.Count >= 1 Then
            tobrandesc.Text = IIf(IsDBNull(drBran1.Rows(0).Item("brandesc")), "", drBran1.Rows(0).Item("brandesc"))
        End If
        fmbrandesc.Text = ""
        mQuery = "Select * from adbranches where brancode=" & Val(fmbrancode.Text) & " "
        Dim drBran2 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If drBran2.Rows.Count >= 1 Then
            fmbrandesc.Text = IIf(IsDBNull(drBran2.Rows(0).Item("brandesc")), "", drBran2.Rows(0).Item("brandesc"))
        End If
        gltobranch_desc.Text = ""
        ' Each GL account is looked up within its own branch in the year-suffixed glaccts table:
        ' gltobranch under tobrancode and glfmbranch under fmbrancode.
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(tobrancode.Text) & " and acctcode='" & Replace(gltobranch.Text, "'", "''") & "' "
        Dim drGlAct As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If drGlAct.Rows.Count >= 1 Then
            gltobranch_desc.Text = IIf(IsDBNull(drGlAct.Rows(0).Item("acctdesc")), "", drGlAct.Rows(0).Item("acctdesc"))
        End If
        glfmbranch_desc.Text = ""
        mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(fmbrancode.Text) & " and acctcode='" & Replace(glfmbranch.Text, "'", "''") & "' "
        Dim drGlAct1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If drGlAct1.Rows.Count >= 1 Then
            glfmbranch_desc.Text = IIf(IsDBNull(drGlAct1.Rows(0).Item("acctdesc")), "", drGlAct1.Rows(0).Item("acctdesc"))
        End If
        PopulateDataGridView()
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Every input is editable only when AddMode is at least 1, and the voucher date also needs
    ''' sEdtdateAlow to be at least 1. Panel1 stays enabled in both modes, and only its colour
    ''' signals browse (light grey) versus edit (transparent).
    ''' </summary>
    Private Sub ActiForm()

        TabControl1.SelectedTab = TabPage1
        vochdate.Enabled = If(AddMode >= 1 And sEdtdateAlow >= 1, True, False)
        tobrancode.ReadOnly = AddMode < 1
        h_tobrancode.Enabled = AddMode >= 1
        fmbrancode.ReadOnly = AddMode < 1
        h_fmbrancode.Enabled = AddMode >= 1
        DataGridView1.ReadOnly = AddMode < 1
        BAdd.Enabled = AddMode >= 1
        BDel.Enabled = AddMode >= 1
        ShowNStock.Enabled = AddMode >= 1
        gltobranch.ReadOnly = AddMode < 1
        h_gltobranch.Enabled = AddMode >= 1
        glfmbranch.ReadOnly = AddMode < 1
        h_glfmbranch.Enabled = AddMode >= 1

        ButtRefr()

        If AddMode = VariantType.Empty Then
            Panel1.Enabled = True
            Panel1.BackColor = Color.LightGray
        Else
            Panel1.Enabled = True
            Panel1.BackColor = Color.Transparent
            ' Focus starts on the date only when date editing is allowed.
            If vochdate.Enabled Then vochdate.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Every command starts off except Exit, then commands are enabled by mode. In browse mode, New
    ''' needs the add right. Edit, Delete and Print each need their right, a loaded record (CurRec
    ''' 1) and a document not marked cancelled. Copy needs only a loaded record. In add or edit
    ''' mode, only Save, Revert and Exit are available.
    ''' </summary>
    Private Sub ButtRefr()

        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrnt.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False

        If AddMode = VariantType.Empty Then
            cmdNew.Enabled = AlowAdd
            cmdEdt.Enabled = AlowEdt And CurRec > 0 And (isCancel.Visible = False)
            cmdDel.Enabled = AlowDel And CurRec > 0 And (isCancel.Visible = False)
            cmdPrnt.Enabled = AlowPrnt And CurRec > 0 And (isCancel.Visible = False)
            cmdCopy.Enabled = CurRec > 0
            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' This works only from browse mode. Setting AddMode 1 with CurRec 0 makes InitReco skip the
    ''' lookup and makes RefrForm show a blank "**NEW**" voucher. A second click while adding does
    ''' nothing.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click

        TabControl1.SelectedTab = TabPage1

        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            CurRec = VariantType.Empty
            InitReco()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Switches to edit mode without reloading the record. Only ActiForm runs, so the shown values
    ''' stay and the inputs become editable, and CurRec is left as it was.
    ''' </summary>
    Private Sub cmdEdt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdt.Click

        TabControl1.SelectedTab = TabPage1

        If AddMode = VariantType.Empty Then AddMode = VariantType.Null
        ActiForm()

    End Sub

    ''' <summary>
    ''' Cancels the shown voucher by setting iscancel=1 on its rows instead of removing them. It
    ''' acts only in browse mode and is refused when the voucher date falls within the latest posted
    ''' period in adsetup.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel.Click

        TabControl1.SelectedTab = TabPage1

        Dim sMsg As Object
        Dim dbDate As Date
        Dim StrPostDate As String

        If AddMode = VariantType.Empty Then
            misErrors = VariantType.Empty
            dbDate = vochdate.Value
            StrPostDate = ""
            StrPostDate = getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adsetup ")
            If IsDBNull(StrPostDate) Then

            Else
                If Len(Trim(StrPostDate)) <= 0 Then
                Else
                    ' The voucher date, formatted with sDtQuery, is compared as text with the
                    ' stored posting date, and a date on or before it is blocked. A blank posting
                    ' date applies no limit.
                    If (Format(dbDate, sDtQuery) <= Trim(StrPostDate)) Then
                        sMsg = MsgBox("Cannot delete transactions in Posted Period", vbOKOnly, "WARNING")
                        misErrors = misErrors + 1
                    End If
                End If
            End If
            If misErrors > 0 Then Exit Sub
            sMsg = MsgBox("Are You Sure, Cancel this document ?", vbYesNo, "Question")

            If sMsg = vbYes Then
                misErrors = VariantType.Empty
                mErrMessage = ""
                ' A blank string returned by exec_sql is treated as success and any other text as
                ' the error. The ictran update is issued unconditionally, and the gltran and
                ' gltranlink updates follow it.
                mQuery = "Update ictran" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' "
                mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                mQuery = "Update gltran" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' "
                If Len(Trim(mErrMessage)) <= 0 Then mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                mQuery = "Update gltranlink" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' "
                If Len(Trim(mErrMessage)) <= 0 Then mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                ' The glmast header is marked cancelled last, and only when every update before it
                ' returned no message. An update runs only while none before it has failed.
                If Len(Trim(mErrMessage)) <= 0 Then
                    mQuery = "Update glmast" & sYearTag & " set "
                    mQuery = mQuery & "iscancel=1,"
                    mQuery = mQuery & "cancuser='" & Replace(sUserId, "'", "''") & "',"
                    ' The cancellation stamp records the user and the current time to the minute.
                    mQuery = mQuery & "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                    mQuery = mQuery & "Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno='" & Replace(vochno.Text, "'", "''") & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                End If
                ' On failure, the form stays in browse mode on the same voucher and keeps the
                ' returned message in txtMessage.
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Cancellation Failed ...... " & Trim(mErrMessage), vbOKOnly)
                    Exit Sub
                Else
                    MsgBox("Document Cancelled Seccessfully!", vbOKOnly)
                    ' Clearing vochno before InitReco makes the lookup find nothing, so the form
                    ' returns to an empty browse state with CurRec 0.
                    vochno.Text = ""
                    AddMode = VariantType.Empty
                    CurRec = VariantType.Empty
                    InitReco()
                End If
            End If
        Else
        End If

    End Sub

End Class
