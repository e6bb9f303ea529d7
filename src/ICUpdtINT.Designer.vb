Partial Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ICUpdtINT))
        Me.lblLine = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.txtMessage = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToPrinterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdNew = New System.Windows.Forms.ToolStripButton
        Me.cmdEdt = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdSav = New System.Windows.Forms.ToolStripButton
        Me.cmdRev = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdDel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdFind = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdPrnt = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdPrev = New System.Windows.Forms.ToolStripButton
        Me.cmdNext = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdExt = New System.Windows.Forms.ToolStripButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.tqty = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BAdd = New System.Windows.Forms.Button
        Me.BDel = New System.Windows.Forms.Button
        Me.glfmbranch_desc = New System.Windows.Forms.TextBox
        Me.h_glfmbranch = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.glfmbranch = New System.Windows.Forms.TextBox
        Me.gltobranch_desc = New System.Windows.Forms.TextBox
        Me.h_gltobranch = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.gltobranch = New System.Windows.Forms.TextBox
        Me.ShowNStock = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.h_fmbrancode = New System.Windows.Forms.Button
        Me.fmbrancode = New System.Windows.Forms.TextBox
        Me.fmbrandesc = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.h_tobrancode = New System.Windows.Forms.Button
        Me.tobrancode = New System.Windows.Forms.TextBox
        Me.tobrandesc = New System.Windows.Forms.TextBox
        Me.linkvochno = New System.Windows.Forms.TextBox
        Me.isCancel = New System.Windows.Forms.Label
        Me.vochdate = New System.Windows.Forms.DateTimePicker
        Me.vochtype = New System.Windows.Forms.TextBox
        Me.vochno = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.Navy
        Me.lblLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLine.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(1081, 4)
        Me.lblLine.TabIndex = 1
        Me.lblLine.Text = "Label1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 621)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 19, 0)
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(1081, 25)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'txtMessage
        '
        Me.txtMessage.ForeColor = System.Drawing.Color.Red
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(67, 20)
        Me.txtMessage.Text = "Message"
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.Lavender
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 4)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(1081, 28)
        Me.MenuStrip.TabIndex = 8
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcelToolStripMenuItem, Me.ExportToPDFToolStripMenuItem, Me.ToolStripSeparator7, Me.PrintPreviewToolStripMenuItem, Me.PrintToPrinterToolStripMenuItem, Me.ToolStripSeparator8, Me.ExitToolStripMenuItem2})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(177, 24)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'ExportToPDFToolStripMenuItem
        '
        Me.ExportToPDFToolStripMenuItem.Name = "ExportToPDFToolStripMenuItem"
        Me.ExportToPDFToolStripMenuItem.Size = New System.Drawing.Size(177, 24)
        Me.ExportToPDFToolStripMenuItem.Text = "Export to PDF"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(174, 6)
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(177, 24)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Preview"
        '
        'PrintToPrinterToolStripMenuItem
        '
        Me.PrintToPrinterToolStripMenuItem.Name = "PrintToPrinterToolStripMenuItem"
        Me.PrintToPrinterToolStripMenuItem.Size = New System.Drawing.Size(177, 24)
        Me.PrintToPrinterToolStripMenuItem.Text = "Print to Printer"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(174, 6)
        '
        'ExitToolStripMenuItem2
        '
        Me.ExitToolStripMenuItem2.Name = "ExitToolStripMenuItem2"
        Me.ExitToolStripMenuItem2.Size = New System.Drawing.Size(177, 24)
        Me.ExitToolStripMenuItem2.Text = "E&xit"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(45, 24)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator9, Me.cmdNew, Me.cmdEdt, Me.ToolStripSeparator1, Me.cmdSav, Me.cmdRev, Me.ToolStripSeparator2, Me.cmdDel, Me.ToolStripSeparator3, Me.cmdCopy, Me.ToolStripSeparator6, Me.cmdFind, Me.ToolStripSeparator5, Me.cmdPrnt, Me.ToolStripSeparator10, Me.cmdPrev, Me.cmdNext, Me.ToolStripSeparator4, Me.cmdExt})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 32)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip.Size = New System.Drawing.Size(1081, 43)
        Me.ToolStrip.TabIndex = 9
        Me.ToolStrip.TabStop = True
        Me.ToolStrip.Text = "ToolStrip"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 43)
        '
        'cmdNew
        '
        Me.cmdNew.Image = CType(resources.GetObject("cmdNew.Image"), System.Drawing.Image)
        Me.cmdNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(43, 40)
        Me.cmdNew.Tag = "F01-08"
        Me.cmdNew.Text = "&New"
        Me.cmdNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdEdt
        '
        Me.cmdEdt.Image = CType(resources.GetObject("cmdEdt.Image"), System.Drawing.Image)
        Me.cmdEdt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEdt.Name = "cmdEdt"
        Me.cmdEdt.Size = New System.Drawing.Size(39, 40)
        Me.cmdEdt.Text = "&Edit"
        Me.cmdEdt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 43)
        '
        'cmdSav
        '
        Me.cmdSav.Image = CType(resources.GetObject("cmdSav.Image"), System.Drawing.Image)
        Me.cmdSav.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdSav.Name = "cmdSav"
        Me.cmdSav.Size = New System.Drawing.Size(44, 40)
        Me.cmdSav.Tag = "F01-04"
        Me.cmdSav.Text = "&Save"
        Me.cmdSav.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdRev
        '
        Me.cmdRev.Image = CType(resources.GetObject("cmdRev.Image"), System.Drawing.Image)
        Me.cmdRev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRev.Name = "cmdRev"
        Me.cmdRev.Size = New System.Drawing.Size(49, 40)
        Me.cmdRev.Tag = "F01-06"
        Me.cmdRev.Text = "&Undo"
        Me.cmdRev.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 43)
        '
        'cmdDel
        '
        Me.cmdDel.Image = CType(resources.GetObject("cmdDel.Image"), System.Drawing.Image)
        Me.cmdDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(57, 40)
        Me.cmdDel.Tag = "E01-02"
        Me.cmdDel.Text = "Ca&ncel"
        Me.cmdDel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 43)
        '
        'cmdCopy
        '
        Me.cmdCopy.Image = CType(resources.GetObject("cmdCopy.Image"), System.Drawing.Image)
        Me.cmdCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(47, 40)
        Me.cmdCopy.Tag = "E01-02"
        Me.cmdCopy.Text = "C&opy"
        Me.cmdCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 43)
        '
        'cmdFind
        '
        Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
        Me.cmdFind.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(41, 40)
        Me.cmdFind.Tag = "F01-02"
        Me.cmdFind.Text = "&Find"
        Me.cmdFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 43)
        '
        'cmdPrnt
        '
        Me.cmdPrnt.Image = CType(resources.GetObject("cmdPrnt.Image"), System.Drawing.Image)
        Me.cmdPrnt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdPrnt.Name = "cmdPrnt"
        Me.cmdPrnt.Size = New System.Drawing.Size(43, 40)
        Me.cmdPrnt.Tag = "F01-08"
        Me.cmdPrnt.Text = "&Print"
        Me.cmdPrnt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 43)
        '
        'cmdPrev
        '
        Me.cmdPrev.Image = CType(resources.GetObject("cmdPrev.Image"), System.Drawing.Image)
        Me.cmdPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(68, 40)
        Me.cmdPrev.Text = "P&revious"
        Me.cmdPrev.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdNext
        '
        Me.cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), System.Drawing.Image)
        Me.cmdNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(44, 40)
        Me.cmdNext.Text = "Nex&t"
        Me.cmdNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 43)
        '
        'cmdExt
        '
        Me.cmdExt.Image = CType(resources.GetObject("cmdExt.Image"), System.Drawing.Image)
        Me.cmdExt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdExt.Name = "cmdExt"
        Me.cmdExt.Size = New System.Drawing.Size(49, 40)
        Me.cmdExt.Tag = "F01-03"
        Me.cmdExt.Text = "&Close"
        Me.cmdExt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 75)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1081, 546)
        Me.TabControl1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.Panel5)
        Me.TabPage1.Controls.Add(Me.Panel4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(1073, 517)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Transaction"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 221)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1065, 251)
        Me.Panel1.TabIndex = 9
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1065, 251)
        Me.DataGridView1.TabIndex = 309
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.Controls.Add(Me.tqty)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(4, 472)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1065, 41)
        Me.Panel5.TabIndex = 8
        '
        'tqty
        '
        Me.tqty.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tqty.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tqty.BackColor = System.Drawing.Color.AntiqueWhite
        Me.tqty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tqty.ForeColor = System.Drawing.Color.Black
        Me.tqty.Location = New System.Drawing.Point(888, 7)
        Me.tqty.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tqty.MaxLength = 20
        Me.tqty.Name = "tqty"
        Me.tqty.ReadOnly = True
        Me.tqty.Size = New System.Drawing.Size(134, 26)
        Me.tqty.TabIndex = 286
        Me.tqty.TabStop = False
        Me.tqty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(811, 11)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 20)
        Me.Label10.TabIndex = 288
        Me.Label10.Text = "Total :"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Lavender
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.BAdd)
        Me.Panel4.Controls.Add(Me.BDel)
        Me.Panel4.Controls.Add(Me.glfmbranch_desc)
        Me.Panel4.Controls.Add(Me.h_glfmbranch)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.glfmbranch)
        Me.Panel4.Controls.Add(Me.gltobranch_desc)
        Me.Panel4.Controls.Add(Me.h_gltobranch)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.gltobranch)
        Me.Panel4.Controls.Add(Me.ShowNStock)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.h_fmbrancode)
        Me.Panel4.Controls.Add(Me.fmbrancode)
        Me.Panel4.Controls.Add(Me.fmbrandesc)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.h_tobrancode)
        Me.Panel4.Controls.Add(Me.tobrancode)
        Me.Panel4.Controls.Add(Me.tobrandesc)
        Me.Panel4.Controls.Add(Me.linkvochno)
        Me.Panel4.Controls.Add(Me.isCancel)
        Me.Panel4.Controls.Add(Me.vochdate)
        Me.Panel4.Controls.Add(Me.vochtype)
        Me.Panel4.Controls.Add(Me.vochno)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(4, 4)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1065, 217)
        Me.Panel4.TabIndex = 5
        '
        'BAdd
        '
        Me.BAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BAdd.Location = New System.Drawing.Point(11, 181)
        Me.BAdd.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BAdd.Name = "BAdd"
        Me.BAdd.Size = New System.Drawing.Size(84, 28)
        Me.BAdd.TabIndex = 342
        Me.BAdd.TabStop = False
        Me.BAdd.Text = "&Add-Row"
        Me.BAdd.UseVisualStyleBackColor = False
        '
        'BDel
        '
        Me.BDel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BDel.Location = New System.Drawing.Point(96, 181)
        Me.BDel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BDel.Name = "BDel"
        Me.BDel.Size = New System.Drawing.Size(84, 28)
        Me.BDel.TabIndex = 341
        Me.BDel.TabStop = False
        Me.BDel.Text = "De&l-Row"
        Me.BDel.UseVisualStyleBackColor = False
        '
        'glfmbranch_desc
        '
        Me.glfmbranch_desc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.glfmbranch_desc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.glfmbranch_desc.BackColor = System.Drawing.Color.Lavender
        Me.glfmbranch_desc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.glfmbranch_desc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.glfmbranch_desc.ForeColor = System.Drawing.Color.Black
        Me.glfmbranch_desc.Location = New System.Drawing.Point(648, 146)
        Me.glfmbranch_desc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.glfmbranch_desc.MaxLength = 0
        Me.glfmbranch_desc.Multiline = True
        Me.glfmbranch_desc.Name = "glfmbranch_desc"
        Me.glfmbranch_desc.Size = New System.Drawing.Size(411, 24)
        Me.glfmbranch_desc.TabIndex = 481
        Me.glfmbranch_desc.TabStop = False
        '
        'h_glfmbranch
        '
        Me.h_glfmbranch.BackColor = System.Drawing.Color.DarkGray
        Me.h_glfmbranch.Location = New System.Drawing.Point(793, 117)
        Me.h_glfmbranch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_glfmbranch.Name = "h_glfmbranch"
        Me.h_glfmbranch.Size = New System.Drawing.Size(28, 28)
        Me.h_glfmbranch.TabIndex = 479
        Me.h_glfmbranch.TabStop = False
        Me.h_glfmbranch.Text = ">"
        Me.h_glfmbranch.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(567, 123)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 17)
        Me.Label3.TabIndex = 480
        Me.Label3.Text = "GL Code :"
        '
        'glfmbranch
        '
        Me.glfmbranch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.glfmbranch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.glfmbranch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.glfmbranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.glfmbranch.Location = New System.Drawing.Point(648, 117)
        Me.glfmbranch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.glfmbranch.MaxLength = 0
        Me.glfmbranch.Name = "glfmbranch"
        Me.glfmbranch.Size = New System.Drawing.Size(146, 26)
        Me.glfmbranch.TabIndex = 478
        '
        'gltobranch_desc
        '
        Me.gltobranch_desc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.gltobranch_desc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.gltobranch_desc.BackColor = System.Drawing.Color.Lavender
        Me.gltobranch_desc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gltobranch_desc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gltobranch_desc.ForeColor = System.Drawing.Color.Black
        Me.gltobranch_desc.Location = New System.Drawing.Point(103, 146)
        Me.gltobranch_desc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.gltobranch_desc.MaxLength = 0
        Me.gltobranch_desc.Multiline = True
        Me.gltobranch_desc.Name = "gltobranch_desc"
        Me.gltobranch_desc.Size = New System.Drawing.Size(411, 24)
        Me.gltobranch_desc.TabIndex = 477
        Me.gltobranch_desc.TabStop = False
        '
        'h_gltobranch
        '
        Me.h_gltobranch.BackColor = System.Drawing.Color.DarkGray
        Me.h_gltobranch.Location = New System.Drawing.Point(248, 117)
        Me.h_gltobranch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_gltobranch.Name = "h_gltobranch"
        Me.h_gltobranch.Size = New System.Drawing.Size(28, 28)
        Me.h_gltobranch.TabIndex = 475
        Me.h_gltobranch.TabStop = False
        Me.h_gltobranch.Text = ">"
        Me.h_gltobranch.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 123)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 17)
        Me.Label2.TabIndex = 476
        Me.Label2.Text = "GL Code :"
        '
        'gltobranch
        '
        Me.gltobranch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.gltobranch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.gltobranch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gltobranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gltobranch.Location = New System.Drawing.Point(103, 117)
        Me.gltobranch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.gltobranch.MaxLength = 0
        Me.gltobranch.Name = "gltobranch"
        Me.gltobranch.Size = New System.Drawing.Size(146, 26)
        Me.gltobranch.TabIndex = 474
        '
        'ShowNStock
        '
        Me.ShowNStock.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ShowNStock.Location = New System.Drawing.Point(333, 52)
        Me.ShowNStock.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ShowNStock.Name = "ShowNStock"
        Me.ShowNStock.Size = New System.Drawing.Size(171, 28)
        Me.ShowNStock.TabIndex = 345
        Me.ShowNStock.TabStop = False
        Me.ShowNStock.Text = "Show Negative Stock"
        Me.ShowNStock.UseVisualStyleBackColor = False
        Me.ShowNStock.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(549, 58)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 17)
        Me.Label1.TabIndex = 344
        Me.Label1.Text = "From Branch :"
        '
        'h_fmbrancode
        '
        Me.h_fmbrancode.BackColor = System.Drawing.Color.DarkGray
        Me.h_fmbrancode.Location = New System.Drawing.Point(759, 54)
        Me.h_fmbrancode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_fmbrancode.Name = "h_fmbrancode"
        Me.h_fmbrancode.Size = New System.Drawing.Size(28, 28)
        Me.h_fmbrancode.TabIndex = 342
        Me.h_fmbrancode.TabStop = False
        Me.h_fmbrancode.Text = ">"
        Me.h_fmbrancode.UseVisualStyleBackColor = False
        '
        'fmbrancode
        '
        Me.fmbrancode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.fmbrancode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.fmbrancode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fmbrancode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmbrancode.Location = New System.Drawing.Point(648, 54)
        Me.fmbrancode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fmbrancode.MaxLength = 15
        Me.fmbrancode.Name = "fmbrancode"
        Me.fmbrancode.Size = New System.Drawing.Size(107, 26)
        Me.fmbrancode.TabIndex = 341
        '
        'fmbrandesc
        '
        Me.fmbrandesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.fmbrandesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.fmbrandesc.BackColor = System.Drawing.Color.Lavender
        Me.fmbrandesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fmbrandesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmbrandesc.ForeColor = System.Drawing.Color.Black
        Me.fmbrandesc.Location = New System.Drawing.Point(648, 85)
        Me.fmbrandesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fmbrandesc.MaxLength = 0
        Me.fmbrandesc.Multiline = True
        Me.fmbrandesc.Name = "fmbrandesc"
        Me.fmbrandesc.Size = New System.Drawing.Size(400, 24)
        Me.fmbrandesc.TabIndex = 343
        Me.fmbrandesc.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(4, 58)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(82, 17)
        Me.Label24.TabIndex = 340
        Me.Label24.Text = "To Branch :"
        '
        'h_tobrancode
        '
        Me.h_tobrancode.BackColor = System.Drawing.Color.DarkGray
        Me.h_tobrancode.Location = New System.Drawing.Point(213, 54)
        Me.h_tobrancode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.h_tobrancode.Name = "h_tobrancode"
        Me.h_tobrancode.Size = New System.Drawing.Size(28, 28)
        Me.h_tobrancode.TabIndex = 338
        Me.h_tobrancode.TabStop = False
        Me.h_tobrancode.Text = ">"
        Me.h_tobrancode.UseVisualStyleBackColor = False
        '
        'tobrancode
        '
        Me.tobrancode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tobrancode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tobrancode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tobrancode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tobrancode.Location = New System.Drawing.Point(103, 54)
        Me.tobrancode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tobrancode.MaxLength = 15
        Me.tobrancode.Name = "tobrancode"
        Me.tobrancode.Size = New System.Drawing.Size(107, 26)
        Me.tobrancode.TabIndex = 337
        '
        'tobrandesc
        '
        Me.tobrandesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tobrandesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tobrandesc.BackColor = System.Drawing.Color.Lavender
        Me.tobrandesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tobrandesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tobrandesc.ForeColor = System.Drawing.Color.Black
        Me.tobrandesc.Location = New System.Drawing.Point(103, 85)
        Me.tobrandesc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tobrandesc.MaxLength = 0
        Me.tobrandesc.Multiline = True
        Me.tobrandesc.Name = "tobrandesc"
        Me.tobrandesc.Size = New System.Drawing.Size(400, 24)
        Me.tobrandesc.TabIndex = 339
        Me.tobrandesc.TabStop = False
        '
        'linkvochno
        '
        Me.linkvochno.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.linkvochno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.linkvochno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkvochno.Location = New System.Drawing.Point(571, 4)
        Me.linkvochno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.linkvochno.MaxLength = 0
        Me.linkvochno.Name = "linkvochno"
        Me.linkvochno.ReadOnly = True
        Me.linkvochno.Size = New System.Drawing.Size(55, 23)
        Me.linkvochno.TabIndex = 315
        Me.linkvochno.TabStop = False
        Me.linkvochno.Visible = False
        '
        'isCancel
        '
        Me.isCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.isCancel.AutoSize = True
        Me.isCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.isCancel.ForeColor = System.Drawing.Color.Red
        Me.isCancel.Location = New System.Drawing.Point(405, 9)
        Me.isCancel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.isCancel.Name = "isCancel"
        Me.isCancel.Size = New System.Drawing.Size(98, 17)
        Me.isCancel.TabIndex = 314
        Me.isCancel.Text = "CANCELLED"
        Me.isCancel.Visible = False
        '
        'vochdate
        '
        Me.vochdate.CustomFormat = "dd/MMM/yyyy"
        Me.vochdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.vochdate.Location = New System.Drawing.Point(103, 4)
        Me.vochdate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochdate.Name = "vochdate"
        Me.vochdate.Size = New System.Drawing.Size(137, 22)
        Me.vochdate.TabIndex = 309
        '
        'vochtype
        '
        Me.vochtype.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochtype.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochtype.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochtype.Location = New System.Drawing.Point(848, 4)
        Me.vochtype.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochtype.MaxLength = 0
        Me.vochtype.Name = "vochtype"
        Me.vochtype.ReadOnly = True
        Me.vochtype.Size = New System.Drawing.Size(57, 23)
        Me.vochtype.TabIndex = 311
        Me.vochtype.TabStop = False
        '
        'vochno
        '
        Me.vochno.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.vochno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.vochno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vochno.Location = New System.Drawing.Point(914, 4)
        Me.vochno.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.vochno.MaxLength = 0
        Me.vochno.Name = "vochno"
        Me.vochno.ReadOnly = True
        Me.vochno.Size = New System.Drawing.Size(135, 23)
        Me.vochno.TabIndex = 312
        Me.vochno.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(766, 9)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 17)
        Me.Label8.TabIndex = 310
        Me.Label8.Text = "Ref No. :"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(50, 9)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 17)
        Me.Label12.TabIndex = 313
        Me.Label12.Text = "Date"
        '
        'ICUpdtINT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1081, 646)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblLine)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ICUpdtINT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
