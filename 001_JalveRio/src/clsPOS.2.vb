' Holds the clsPOS members for looking up a membership category's prepaid limit and for checking
' out with exact payment. The limit lookup gives its results through ByRef outputs and falls back
' to zero and an empty type. The exact-payment path may ask the cashier to confirm, sets the
' receipt so the tendered amount equals the amount still owed, and then passes the sale to
' pos_btnCashClick.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports System.Management
Imports Zen.Barcode
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports JalveRio.modCOGS
Imports System.Linq
Imports Ionic.Zip
Imports Microsoft.Win32.TaskScheduler
Imports MySql.Data.MySqlClient
Imports DPFP
Imports System.Deployment.Application
Partial Public Class clsPOS


    Public Sub getMembershipMaxPrepaidLimitTrans(membershipCategoryuuid As String, ByRef membershipLimitPrepaidTrans As Double, ByRef membershipLimitPrepaidTransType As String)

        ' The outputs are reset first, so callers get 0 and "" when the uuid is empty or no row
        ' matches.
        membershipLimitPrepaidTrans = 0
        membershipLimitPrepaidTransType = ""
        If Not membershipCategoryuuid = "" Then
            Dim sqlGetMembershipLimitPrepaidEachTrans As String
            ' Coalesce turns NULL columns into 0 and '' instead of DBNull, so the Val call and the
            ' string assignment below can take the value.
            sqlGetMembershipLimitPrepaidEachTrans = "select coalesce(limit_prepaid_each_trans, 0) as limit_prepaid_each_trans, coalesce(limit_prepaid_each_trans_type, '') as limit_prepaid_each_trans_type " & _
            "from membership_category where membership_category_uuid = @membership_category_uuid;"
            Dim dtGetMembershipLimitPrepaidEachTrans As New DataTable
            Dim adp As SqlDataAdapter = getAdp(sqlGetMembershipLimitPrepaidEachTrans)
            adp.SelectCommand.Parameters.AddWithValue("@membership_category_uuid", membershipCategoryuuid)
            adp.Fill(dtGetMembershipLimitPrepaidEachTrans)
            If dtGetMembershipLimitPrepaidEachTrans.Rows.Count > 0 Then
                ' Only the first returned row is used.
                membershipLimitPrepaidTrans = Val(dtGetMembershipLimitPrepaidEachTrans(0)("limit_prepaid_each_trans"))
                membershipLimitPrepaidTransType = dtGetMembershipLimitPrepaidEachTrans(0)("limit_prepaid_each_trans_type")

            End If
        End If

    End Sub

    Function pos_btnExactClick(Optional suppressMsgBox As Boolean = False, Optional disableAllPrintJob As Boolean = False) As MsgBoxResult
        ' Exit Function here returns the default MsgBoxResult value, which is neither Yes nor No.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Function
        End If
        Dim confirm As MsgBoxResult = MsgBoxResult.No
        ' The prompt appears only when varExactConfirm is set and prompts are not suppressed, and
        ' answering No returns before any receipt field changes.
        If WELSALIXAdmin3x.varExactConfirm = True Then
            If suppressMsgBox = False Then

                confirm = MsgBox("Please make sure you are receiving exact payment.", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "XW POS")
                If confirm = MsgBoxResult.No Then
                    Return confirm
                End If

            End If


        End If
        populatingPOS = True


        frmPOS25x.posReceipt.change = 0
        ' For example, roundUp 105.00 with paidHist 40.00 makes tendered 65.00, so change stays 0.
        frmPOS25x.posReceipt.tendered = Val((frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist).ToString("0.00"))

        If Val(frmPOS25x.posReceipt.tendered) < Val((frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist).ToString("0.00")) Then

            confirm = MsgBox("Please make sure you are receiving exact payment.", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "XW POS")
            If confirm = MsgBoxResult.No Then
                Return confirm
            ElseIf confirm = MsgBoxResult.Yes Then ' make sure the loop goes back to pos when yes is clicked
                populatingPOS = False
            End If

        End If
        populatingPOS = False
        frmPOS25x.posReceipt.posuuid = pos_btnCashClick(frmPOS25x.POSds, False, disableAllPrintJob, suppressMsgBox, False, "")
        ' pos_btnCashClick signals failure with the text "False", which is cleared so that it
        ' never remains stored as a posuuid.
        If frmPOS25x.posReceipt.posuuid = "False" Then
            frmPOS25x.posReceipt.posuuid = ""
            Return MsgBoxResult.No
        End If
        Return MsgBoxResult.Yes
    End Function

End Class
