<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real screen: opens it as Sub Main does, presses keys, answers the dialogs it opens
''' and reads the sample database.
''' </summary>
Friend Module Harness

    Function OpenForm(ParamArray args() As String) As ICUpdtINT
        SetSession(args)
        Dim f As New ICUpdtINT
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs act while each dialog that opens gets the next answer; an unlooked-for dialog is closed
    ''' and marked. Returns the text of each dialog seen.
    ''' </summary>
    Function Answering(ByVal act As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim done As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso f.Visible AndAlso Not done.Contains(f) Then
                                       done.Add(f)
                                       If queue.Count > 0 Then
                                           seen.Add(DialogText(f))
                                           queue.Dequeue()(f)
                                       Else
                                           seen.Add("UNEXPECTED: " & DialogText(f))
                                           f.DialogResult = DialogResult.Cancel
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

    Private Function DialogText(ByVal f As Form) As String
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
    End Function

    Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Clicks the dialog's button of that caption.</summary>
    Function Click(ByVal caption As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Function

    ''' <summary>The first column of the last lookup list answered, and the file name the last save dialog suggested.</summary>
    Friend LastList As New List(Of String)
    Friend LastSuggested As String

    ''' <summary>Moves the lookup list to the row whose first column is value and presses Enter.</summary>
    Function Pick(ByVal value As String) As Action(Of Form)
        Return Sub(f)
                   Dim g As DataGridView = CType(f, frmHelp).dgvHelp
                   LastList = g.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(0).Value)).ToList()
                   g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) Convert.ToString(r.Cells(0).Value) = value).Cells(0)
                   Press(f, Keys.Enter)
               End Sub
    End Function

    ReadOnly Property Escape As Action(Of Form)
        Get
            Return Sub(f) Press(f, Keys.Escape)
        End Get
    End Property

    ''' <summary>Types the file name into the save dialog and presses its Save button.</summary>
    Function SaveAs(ByVal fileName As String) As Action(Of Form)
        Return Sub(f)
                   Dim dlg As Object = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy).GetValue(f)
                   Dim fi As Func(Of String, Object) = Function(n) GetType(FileDialog).GetField(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg)
                   LastSuggested = CType(fi("fileNameComboBox"), ComboBox).Text
                   CType(fi("fileNameComboBox"), ComboBox).Text = fileName
                   CType(fi("openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Sends the key to the control as the message loop does: preprocessing, then its window procedure.</summary>
    Sub Press(ByVal c As Control, ByVal k As Keys)
        Dim m As Message = Message.Create(c.Handle, &H100, New IntPtr(CInt(k)), IntPtr.Zero)
        If Not c.PreProcessMessage(m) Then Send(c, m)
    End Sub

    Private Sub Send(ByVal c As Control, ByVal m As Message)
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {m})
    End Sub

    ''' <summary>Types the characters into the control.</summary>
    Sub Type(ByVal c As Control, ByVal text As String)
        For Each ch As Char In text
            Send(c, Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero))
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the middle of the grid cell with the left mouse button.</summary>
    Sub ClickCell(ByVal g As DataGridView, ByVal row As Integer, ByVal col As String)
        Dim r As Drawing.Rectangle = g.GetCellDisplayRectangle(g.Columns(col).Index, row, False)
        Dim xy As New IntPtr((r.Top + r.Height \ 2) << 16 Or (r.Left + r.Width \ 2))
        Send(g, Message.Create(g.Handle, &H201, New IntPtr(1), xy))
        Send(g, Message.Create(g.Handle, &H202, IntPtr.Zero, xy))
        Application.DoEvents()
    End Sub

    Function Query(ByVal sql As String, ParamArray values() As Object) As DataTable
        Return getdata(dsnCompType, dsnCompStr, sql, values)
    End Function

End Module

Friend Module Entry

    ''' <summary>Types the value into the grid cell and ends the edit, as the user does.</summary>
    Sub SetCell(ByVal f As ICUpdtINT, ByVal row As Integer, ByVal col As String, ByVal value As String)
        Dim g As DataGridView = f.DataGridView1
        g.CurrentCell = g.Rows(row).Cells(col)
        g.BeginEdit(True)
        g.EditingControl.Text = value
        g.EndEdit()
        Application.DoEvents()
    End Sub

    Sub AddRow(ByVal f As ICUpdtINT, ByVal itemcode As String, ByVal qty As String)
        f.BAdd.PerformClick()
        SetCell(f, f.DataGridView1.Rows.Count - 1, "itemcode", itemcode)
        SetCell(f, f.DataGridView1.Rows.Count - 1, "qty", qty)
    End Sub

    ''' <summary>Types the text into the field and moves on to the next one.</summary>
    Sub Fill(ByVal box As TextBox, ByVal text As String)
        box.Focus()
        box.Text = text
        box.FindForm().SelectNextControl(box, True, True, True, True)
        Application.DoEvents()
    End Sub

    ''' <summary>New, both branches with their accounts, the rows, then Save; returns the new number.</summary>
    Function SaveNew(ByVal f As ICUpdtINT, ParamArray rows()() As String) As String
        f.cmdNew.PerformClick()
        Fill(f.tobrancode, "2")
        Fill(f.gltobranch, "1101001")
        Fill(f.glfmbranch, "1101002")
        For Each r As String() In rows
            AddRow(f, r(0), r(1))
        Next
        Assert.Empty(Answering(Sub() f.cmdSav.PerformClick()))
        Return f.vochno.Text
    End Function

End Module
