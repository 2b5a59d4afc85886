' Declares part of a Windows Forms admin form: toolbar buttons, text boxes, a combo box and labels
' kept as WithEvents fields so event handlers can bind to them, plus public fields that other code
' can read or set.
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraEditors

Imports System.Data.SqlServerCe

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tsGroupPermission As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnWorkPattern As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnAttendance As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtWorkPattern As System.Windows.Forms.TextBox
    Friend WithEvents cboWorkPattern As System.Windows.Forms.ComboBox
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents txtAgentCommTarget As System.Windows.Forms.TextBox
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents tsReadFromMyCard As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtMaxAllowExtraDisc As System.Windows.Forms.TextBox
    Friend WithEvents Label147 As System.Windows.Forms.Label

    ''' <summary>
    ''' In Visual Basic, one As clause types every name in the list, so all four fields are Strings
    ''' and start as Nothing.
    ''' </summary>
    Public adminuuid, admin_id, bankinfouuid1, bankinfouuid2 As String
    Public LeavePolicy As clsLeave
    ''' <summary>
    ''' Starts as False until some code sets it.
    ''' </summary>
    Public populatingEmployeeType As Boolean
End Class
