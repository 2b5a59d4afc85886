' Runs the accounting main window. Menu handlers show file dialogs, arrange or close MDI children,
' and open each ledger or list window at most once. Each such open, and every activation of this
' window, rebuilds a panel of 100-by-100 buttons, one per eligible open form, and gives each
' button and its form the same Tag index. On close, the window state is saved, other open forms
' are closed, and in the POS module the login form is reset and shown again, with auto login
' started if it is configured.
Imports ixlavel

Partial Public Class MDIAccounting
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Shows an open dialog that starts in My Documents and lists text files first; the chosen path
  ''' is read only on an OK result.
  ''' </summary>
  Private Sub OpenFile(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Dim OpenFileDialog As New OpenFileDialog()
    Dim fileContents As String
    OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
    OpenFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

    If OpenFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
      fileContents = OpenFileDialog.FileName
    End If

  End Sub

  ''' <summary>
  ''' Mirrors OpenFile with a save dialog: same folder, same filter, and the path is read only on
  ''' OK.
  ''' </summary>
  Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Dim filecontents As String
    Dim saveFileDialog1 As New SaveFileDialog()
    saveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
    saveFileDialog1.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"

    If saveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
      filecontents = saveFileDialog1.FileName
    End If

  End Sub

  Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Me.Close()

  End Sub

  Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 


  End Sub

  Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 


  End Sub

  Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 

  End Sub

  ''' <summary>
  ''' The Window menu handlers pass the chosen arrangement to LayoutMdi, which lays out only this
  ''' form's MDI children.
  ''' </summary>
  Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Me.LayoutMdi(MdiLayout.Cascade)
  End Sub

  Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Me.LayoutMdi(MdiLayout.TileVertical)

  End Sub

  Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Me.LayoutMdi(MdiLayout.TileHorizontal)

  End Sub

  Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    Me.LayoutMdi(MdiLayout.ArrangeIcons)

  End Sub

  Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 
    ' MdiChildren returns an array taken before the loop starts, so closing children while
    ' iterating does not disturb the iteration.
    For Each ChildForm As Form In Me.MdiChildren
      ChildForm.Close()
    Next

  End Sub
  Private Sub tsmAccList_Click(sender As Object, e As EventArgs) Handles tsmAccList.Click
    ' If a form of this type is already open, it is activated and nothing new is made. Otherwise a
    ' new one is shown and the panel is rebuilt so that it gets a button.
    For Each frm As Form In Application.OpenForms
      If TypeOf frm Is frmAccCode Then
        frm.Activate()
        Exit Sub
      End If
    Next
    Dim newForm As New frmAccCode

    newForm.Show()
    Call refreshWindowsList()
  End Sub

  ''' <summary>
  ''' Rebuilding on every activation keeps the panel in step with forms that were opened or closed
  ''' while this window was inactive.
  ''' </summary>
  Private Sub MDIAccounting_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    Call refreshWindowsList()
  End Sub
  Private Sub refreshWindowsList()
    ' Layout is suspended while buttons are cleared and re-added, so the panel lays out once at
    ' ResumeLayout.
    flowOpenedWindows.SuspendLayout()
    flowOpenedWindows.Controls.Clear()

    Dim index As Integer = 0
    Dim fy As fy = Nothing
    For Each frm As System.Windows.Forms.Form In Application.OpenForms
      ' A new fy is made for every open form, including skipped ones, and each is given the
      ' previous instance.
      fy = New fy(fy)
      ' Forms whose title contains Login or is empty fall into this empty branch and, like the
      ' next two cases, get no button.
      If frm.Text.Contains("Login") Or frm.Text = "" Then
      ElseIf frm.Text.Contains("Kiosk") Then
        Continue For
      ElseIf frm.Text = "BizCloud Invoicing" Then
        Continue For
      Else
        fy.cfs = New System.Windows.Forms.Button
        fy.cfs.Width = 100
        fy.cfs.Height = 100
        fy.cfs.Name = "activate" & frm.Name
        fy.cfs.Text = frm.Text
        ' The index rises only for forms that get a button. For example, with forms titled Login,
        ' Ledger and Vendors, Ledger gets Tag 0 and Vendors gets Tag 1, on both the button and the
        ' form.
        fy.cfs.Tag = index
        frm.Tag = index
        ' Each button's Click goes to cft on the fy instance that holds that button.
        AddHandler fy.cfs.Click, AddressOf fy.cft
        index = index + 1
        flowOpenedWindows.Controls.Add(fy.cfs)
      End If

    Next

    flowOpenedWindows.ResumeLayout()
  End Sub
  Private Sub MDIAccounting_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    My.Settings.MDIAccounting_win_state = Me.WindowState
    My.Settings.Save()
    ' The loop runs at most once per open form and stops when one form remains. Each pass closes
    ' the first open form, or the second if the first is the kiosk control, so the kiosk form is
    ' left for last. For example, with kiosk, A and B open, the passes close A, then B, then exit.
    For t As Integer = 1 To Application.OpenForms.Count
      If Application.OpenForms.Count > 1 Then
        Dim frm As Form = Application.OpenForms(0)
        Dim frm2 As Form = Application.OpenForms(1)
        If Not TypeOf frm Is frmKioskControl Then
          frm.Close()
        Else
          frm2.Close()
        End If

      Else
        Exit For
      End If
    Next
    ' Only in the POS module is the user cleared and the login form reshown, with its status,
    ' fingerprint image and prompt blanked.
    If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.MODULE_POS Then
      WELSALIX3x.clearUser()
      With frmLogin4x
        .txtStatus.Text = ""
        .picFP.Image = Nothing
        .txtPrompt.Text = ""
        .Show()
        .txtUserName.Focus()
        ' Credentials are filled in only when both stored values are non-empty. The cancel button
        ' and the timer start only when auto login is also enabled.
        If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
          .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
          .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
          If WELSALIXAdmin3x.varAuto_loginUse Then 'start auto login
            .btnCancelAutoLogin.Visible = True
            .tmAutoLogin.Enabled = True
            .tmAutoLogin.Start()
          End If
        End If
      End With
    End If
  End Sub
  Private Sub tsmSalesLedger_Click(sender As Object, e As EventArgs) Handles tsmSalesLedger.Click
    For Each frm As Form In Application.OpenForms
      If TypeOf frm Is frmACCSalesLedger Then
        frm.Activate()
        Exit Sub
      End If
    Next
    Dim newForm As New frmACCSalesLedger

    newForm.Show()
    Call refreshWindowsList()
  End Sub

  Private Sub tsmPurchaseLedgerSetup_Click(sender As Object, e As EventArgs) Handles tsmPurchaseLedgerSetup.Click
    For Each frm As Form In Application.OpenForms
      If TypeOf frm Is frmAccPurchaseLedgerSetup Then
        frm.Activate()
        Exit Sub
      End If
    Next
    Dim newForm As New frmAccPurchaseLedgerSetup

    newForm.Show()
    Call refreshWindowsList()
  End Sub

  Private Sub tsmVendorList_Click(sender As Object, e As EventArgs) Handles tsmVendorList.Click
    For Each frm As Form In Application.OpenForms
      If TypeOf frm Is frmVendorList Then
        frm.Activate()
        Exit Sub
      End If
    Next
    Dim newForm As New frmVendorList

    newForm.Show()
    Call refreshWindowsList()
  End Sub

End Class
