' Declares the designer-side state of a Windows Forms job sheet for one pet: identifying fields, a
' properties object, drawing state for a paint board, and the controls. The controls are
' checkboxes grouped by Ear, Paw, Oral and Overall prefixes, picture boxes and text boxes for
' front, back and bottom views, bottom-view buttons, and a DevExpress flyout panel with a save
' button, a prefix text box and a property grid. The constructor must run InitializeComponent
' before any control field holds an object. Dispose releases the component container before
' handing off to the base form.
Imports MySql.Data.MySqlClient
Imports DevExpress.Utils.Frames
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These public fields can be set from outside the form and start as empty strings rather than
    ''' Nothing.
    ''' </summary>
    Public petuuid As String = ""
    Public petName As String = ""
    ''' <summary>
    ''' Unlike the two fields above, this has no initializer, so it stays Nothing until something
    ''' assigns it.
    ''' </summary>
    Public selectedpetjobuuid As String

    ''' <summary>
    ''' Holds Nothing until assigned, so code reading it must expect an unset reference.
    ''' </summary>
    Public petJobSheetProp As clsPetJobSheetProperties

#Region "Paint Board"

    ' Variable to see if we should draw
    Private _StartDraw As Boolean = False
    ' Point for storing the previous point drawn
    Private _Previous As Point? = Nothing

#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls declared below; until it runs, every WithEvents
    ''' control field is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block lets the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call with disposing True, and
            ' only once it has been created.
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
    ''' Declaring controls WithEvents lets handlers attach to them through Handles clauses.
    ''' </summary>
    Friend WithEvents pbFrontView As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each body-area group of checkboxes (Ear, Paw, Oral, Overall) has its own Normal box next to
    ''' the condition boxes.
    ''' </summary>
    Friend WithEvents chkEarDandruffFlaking As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarNormal As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarSkinRedness As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarWrinkleSkin As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarDirty As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarEarMite As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarSmelly As System.Windows.Forms.CheckBox
    Friend WithEvents chkEarInfectInflammation As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawAllergy As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawNormal As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawPawLickingChewing As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawPawPadRedness As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawSwollenPaw As System.Windows.Forms.CheckBox
    Friend WithEvents chkPawDandruffFlaking As System.Windows.Forms.CheckBox
    Friend WithEvents chkOralBadBreath As System.Windows.Forms.CheckBox
    Friend WithEvents chkOralTarTar As System.Windows.Forms.CheckBox
    Friend WithEvents chkOralNormal As System.Windows.Forms.CheckBox
    Friend WithEvents chkOralYelloish As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallVomit As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallNormal As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallSarcoma As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallJointProblem As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallDiarrhea As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallAbnormalStool As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallWound As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallFleaTick As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pbBottomView As System.Windows.Forms.PictureBox
    Friend WithEvents btnNewBottom As System.Windows.Forms.Button
    Friend WithEvents btnModifyBottom As System.Windows.Forms.Button
    Friend WithEvents btnRevertBottom As System.Windows.Forms.Button
    Friend WithEvents txtBottomView As System.Windows.Forms.TextBox
    Friend WithEvents txtFrontView As System.Windows.Forms.TextBox
    Friend WithEvents txtBackView As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtPetJobSheetPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pgcPetJobSheetImg As DevExpress.XtraVerticalGrid.PropertyGridControl
End Class
