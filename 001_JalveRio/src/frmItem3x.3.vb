' Saves this item form's window state and size in the frm_setting table, keyed by the form name,
' and restores them on the next load. It also fills the form's lookup controls. On load it applies
' the saved row, loads the shared category cache if that cache is absent, and runs Preload when
' the unit list is empty or the category count no longer matches the cache. On closing it writes
' the current state back, updating the existing row or inserting a new one. Each handler opens and
' closes the connection of the command it gets from DB.getlzcmd.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    Private Sub frmItem3x_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' On close the tab control is put back on tItemInfo before the list handler is detached.
        TabControl1.SelectedTab = tItemInfo
        RemoveHandler tsItemList.SelectedIndexChanged, AddressOf tsItemList_SelectedIndexChanged
    End Sub

    Private Sub frmItem3x_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim lzSQLcmd As SqlCommand
        Dim lzr As SqlDataReader
        Dim lzFormName As String
        Dim cState As Integer
        lzSQLcmd = DB.getlzcmd
        lzSQLcmd.Connection.Open()
        lzFormName = "frmItem3x"

        lzSQLcmd.CommandText = "Select windows_state from frm_setting where frm_name='" & lzFormName & "'"
        lzr = lzSQLcmd.ExecuteReader
        ' The select only decides between update and insert. Both branches close the reader before
        ' reusing the same command and connection for the write.
        If lzr.Read Then
            cState = CInt(lzr("windows_state"))
            lzr.Close()
            ' WindowState is concatenated as its numeric value. For example, Maximized is written
            ' as '2', and Load turns it back with CType(2, FormWindowState).
            lzSQLcmd.CommandText = "update frm_setting set windows_state='" & WindowState & "', frm_width='" & Me.Width & _
            "', frm_height ='" & Me.Height & "' where frm_name='" & lzFormName & "'"
            lzSQLcmd.ExecuteNonQuery()
        Else
            lzr.Close()
            lzSQLcmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & _
            lzFormName & "','" & WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            lzSQLcmd.ExecuteNonQuery()
        End If
        lzSQLcmd.Connection.Close()
    End Sub

    Private Sub frmItem3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lzSQLcmd As SqlCommand
        Dim lzr As SqlDataReader
        Dim lzFormName As String
        Dim iWState As Integer

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        lzSQLcmd = DB.getlzcmd
        lzSQLcmd.Connection.Open()
        lzFormName = "frmItem3x"

        ' Five columns are selected, but only the window state, width and height are applied
        ' below.
        lzSQLcmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & lzFormName & "'"
        lzr = lzSQLcmd.ExecuteReader
        If lzr.Read Then
            iWState = CInt(lzr("windows_state"))
            WindowState = CType(iWState, FormWindowState)
            Me.Width = CInt(lzr("frm_width"))
            Me.Height = CInt(lzr("frm_height"))
        End If
        lzr.Close()
        lzSQLcmd.Connection.Close()

        ' The cache is loaded only when the dictionary is Nothing, so a cache filled earlier is
        ' reused.
        If pos_cls.dic_cateuuid_uuid_all Is Nothing Then
            pos_cls.load_cache()
        End If
        ' The minus one expects cboCategory to hold one more entry than the cached categories.
        ' With 10 cached categories and 11 combo items, nothing is reloaded.
        If cboUnit.Items.Count = 0 Or Not (cboCategory.Items.Count - 1) = pos_cls.dic_cateuuid_uuid_all.Count Then
            Preload()
        End If

        ' Automatic accounting disables the sales, purchase and cost GL lookups; the tax GL lookup
        ' is left as it is.
        If chkAutoAcc.Checked Then
            leSalesGL.Enabled = False
            lePurchaseGL.Enabled = False
            leCogGL.Enabled = False
        Else
            leSalesGL.Enabled = True
            lePurchaseGL.Enabled = True
            leCogGL.Enabled = True
        End If

        ' Find returns an empty array when the grid is absent, so indexing it throws and the
        ' variable stays Nothing. That case calls optionPage(True).
        If TabControl1.SelectedTab Is tOptions Then
            Dim dgwItemOptionsList As DataGridView = Nothing
            Try
                dgwItemOptionsList = CType(tOptions.Controls.Find("dgwItemOptionsList", True)(0), DataGridView)
            Catch ex As Exception
            End Try
            If dgwItemOptionsList Is Nothing Then
                optionPage(True)
            Else
                optionPage(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills every lookup control on the form; Load calls it when its cache checks fail.
    ''' </summary>
    Public Sub Preload()
        inv_frm_cls.populateCategoryRecurr(cboCategory)
        inv_frm_cls.populateType(cboType)
        inv_frm_cls.populateUnit(cboUnit)
        inv_frm_cls.populateVendor(cboVendor, "")
        inv_frm_cls.populateBarcodeSet(cboBarcodeSet)
        inv_frm_cls.populateAffiliateModel(cboAttachAffiliateModel)

        inv_frm_cls.populateProperties(cboProp)
        inv_frm_cls.populateBookPublisher(book_cboPublisher)
        inv_frm_cls.populateBookLanguage(book_cboLang)

        inv_frm_cls.populateTaxCode(cboTaxCode)
        modGlobals.populateColorCbo(cboColour)
        ' GL accounts are read through clsAccounting, using the server settings held on
        ' WELSALIXAdmin3x. The four GL lookups below all get an empty second argument.
        Dim lzAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        lzAcc.populateGLAccLE(leSalesGL, "")
        lzAcc.populateGLAccLE(lePurchaseGL, "")
        lzAcc.populateGLAccLE(leCogGL, "")
        lzAcc.populateGLAccLE(gleTaxGL, "")

        populateCurrency(cboCurrency)

        modGlobals.populateColorCbo(cboSetColor)
    End Sub

End Class
