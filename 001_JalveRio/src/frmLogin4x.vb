' Holds the designer-side half of the login form: its control fields, three fingerprint SDK fields
' and the Dispose override that releases designer components. Because the class implements
' DPFP.Capture.EventHandler, it must supply the capture callbacks that the fingerprint reader
' raises. The Enroller, Verificator and Capturer fields are shared, class-level state for the
' fingerprint objects, and nothing here creates them.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports DPFP.Capture
Imports System.Net.Sockets
Imports System.Threading
Imports System.Threading.Thread
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports ixlavel
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Web
Imports JalveRio.ENATransaction
Imports WebSocketSharp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the component container throws,
        ' so the window handle is still freed.
        Try
            ' Managed components are released only on an explicit Dispose (disposing True), not on
            ' the finalizer path. The Nothing check covers a form whose container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal tears down the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other half of the partial class bind event procedures
    ''' to each control field.
    ''' </summary>
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkSaveForAuto As System.Windows.Forms.CheckBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lstLoc As System.Windows.Forms.ListBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents btnCancelAutoLogin As System.Windows.Forms.Button
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents btnPhoneApp As System.Windows.Forms.Button
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnUSBDongle As System.Windows.Forms.Button
    Friend WithEvents XwKey1 As xwKeyBoard.xwKey
    Friend WithEvents chkKeyboard As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetting As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnContact As System.Windows.Forms.Button
    Friend WithEvents btnRfidLogin As System.Windows.Forms.Button
    Friend WithEvents btnResetlayout As System.Windows.Forms.Button
    Friend WithEvents btnMyCardLogin As System.Windows.Forms.Button
    Friend WithEvents cboLogin As System.Windows.Forms.ComboBox
    Friend WithEvents picFP As System.Windows.Forms.PictureBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents lblFPPrompt As System.Windows.Forms.Label
    Friend WithEvents chkFingerPrint As System.Windows.Forms.CheckBox
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents rdoYesConfirmAgain As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNoDoNotAsk As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdoYesDoNotAsk As System.Windows.Forms.RadioButton
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblversion As Label
    Friend WithEvents btnPay As Button
    Friend WithEvents lblReg As Label
    Friend WithEvents PEOpenSettings As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents Button1 As Button

    ''' <summary>
    ''' Declared without New, so it stays Nothing until another part of the class assigns it. Any
    ''' use before that raises a NullReferenceException.
    ''' </summary>
    Private Enroller As DPFP.Processing.Enrollment
    Private Verificator As DPFP.Verification.Verification
    ''' <summary>
    ''' Dispose does not touch this reader object, so stopping or releasing the capture is left to
    ''' whichever code creates it.
    ''' </summary>
    Private Capturer As DPFP.Capture.Capture
    Private fp_verified_adminuuid As String

End Class
