' Designer-side part of a Windows form that declares its checkbox fields and state flags, releases
' its component container on disposal, and runs InitializeComponent when constructed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' Components are only released on an explicit Dispose, not when disposing is False as
            ' in a finalizer call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these checkboxes' events.
    ''' </summary>
    Friend WithEvents chkVideoLink As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxCommissionType As System.Windows.Forms.CheckBox
    Friend WithEvents chkCannotPayWithPrepaid As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxGLAcc As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputTaxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputTaxType As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputTaxAmount As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputTaxCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputTaxGLAcc As System.Windows.Forms.CheckBox

    Dim isSaveAllinATime As Boolean = False
    Dim isLoadSetting As Boolean = False
    ''' <summary>
    ''' Field initializers run before the constructor body, so ld already exists when
    ''' InitializeComponent runs.
    ''' </summary>
    Dim ld As New clsLoading

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
