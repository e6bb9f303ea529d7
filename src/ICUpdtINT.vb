' A Windows Forms form whose designer-declared members are branch text boxes, a button, a label
' and toolbar items, plus private fields for record state, permissions, queries and a report
' table. Construction only runs InitializeComponent, and disposal releases the components
' container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ICUpdtINT
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gltobranch_desc As System.Windows.Forms.TextBox
    Friend WithEvents glfmbranch_desc As System.Windows.Forms.TextBox
    Friend WithEvents h_glfmbranch As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents glfmbranch As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' In a VB comma list each name takes the next As type, so the first four names and the last
    ''' two are VariantType enum values, not variants.
    ''' </summary>
    Dim ActiInit, CurRec, AddMode, misErrors As VariantType, mQuery As String, MaxCode, CurrCode As VariantType
    Dim mtranno As Integer
    Dim dtFindHelpData As DataTable
    Dim mFindQuery, mFindCond, mErrMessage As String
    Dim AlowAdd, AlowEdt, AlowDel, AlowPrnt As Boolean
    Dim mCurrDate As Date
    Dim mlocacode_defa As Double = 0
    Dim AlowExport, AlowEmail As Boolean
    Dim dtTable As New DataTable("RptTable")

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, so it is checked first; the Finally block still lets the
            ' base form dispose if this throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
