' Looks up a scanned manufacturer code and shows the item code, current price and description in a
' label. Each Enter in the code box runs selectItemByMfgCode, which picks the first price row that
' is valid for this company, branch and date. The box is then cleared for the next scan. When the
' form closes inside the POS module, it logs the user out and reopens the login form, optionally
' arming its auto-login timer.
Imports ixlavel
Public Class frmItemScanner3x
    Private Sub frmItemScanner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        lblInfo.Text = ""
    End Sub
    Private Sub frmItemScanner3x_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' WinForms throws if the splitter distance does not fit the current size, for example when
        ' the window is very small, so such errors are ignored here.
        Try
            With SplitContainer1
                .SplitterDistance = 80
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub frmItemScanner_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only in the POS module does closing the scanner end the session and return to login.
        If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.welsalixModulePOS3x Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()

                ' Auto-login is prepared only when both a username and a password are configured,
                ' and the timer starts only if auto-login is switched on.
                If (WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "") Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword

                    If WELSALIXAdmin3x.varAuto_loginUse = True Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If


            End With
        End If
    End Sub
    Private Sub txtMfgCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMfgCode.KeyDown
        ' The box is cleared and refocused after every Enter, whether or not an item was found, so
        ' the next scan starts empty.
        If e.KeyCode = Keys.Enter Then
            selectItemByMfgCode(txtMfgCode.Text)
            txtMfgCode.Text = ""
            txtMfgCode.Focus()
        End If
    End Sub
    Private Function selectItemByMfgCode(ByVal mfgcode As String) As Boolean
        Dim itemcode As String = ""
        Dim itemdesc As String = ""
        Dim price As Double = 0
        If mfgcode <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            ' The loop below takes the first qualifying row, so this order decides which item wins
            ' when several share a manufacturer code.
            Dim sort As String = " order by i.pos_sequence, i.itemcode "

            Dim cond As String = ""
            ' Single quotes are doubled so the scanned code stays inside its SQL string literal.
            cond = " i.mfgcode='" & mfgcode.Replace("'", "''") & "' "

            ' Rows are kept only if they match the code, the company and this branch or an
            ' all-branch price. The price period must cover now, be unset, or start and end before
            ' 2010. Rows are also dropped for pos_sequence -2, offline 3, a min_qty other than -1,
            ' 0 or null, or a membership category. The times use yyyy-MM-dd HH:mm:ss, the same
            ' layout as CONVERT style 20, so text comparison follows time order.
            Dim str As String = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,L.locname,itemprice.locuuid,itemprice.price,unit.unituuid, CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr," +
                "CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, itemprice.priceuuid, i.inv_imagepath, i.itemdesc, DATEPART(year, itemprice.effective_fr) as fr_year " +
            "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid " +
            "Left Join unit on unit.unituuid=itemprice.selling_unit " +
            "Where " & cond & " And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and (( " +
             "CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " +
             "CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')" +
             "or ((itemprice.effective_fr='' or itemprice.effective_fr is null) and (itemprice.effective_to='' or itemprice.effective_to is null)) " &
             "or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010')) " +
             "and i.pos_sequence !='-2' and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) " +
             "and (min_qty = -1 or min_qty = 0 or min_qty is null) and (membership_category_uuid = '' or membership_category_uuid is null)"

            ' The query text passes through tsql_mysql.t_my_select before the sort clause is
            ' appended.
            str = tsql_mysql.t_my_select(str)

            cmd.CommandText = str + sort


            Dim r As SqlClient.SqlDataReader

            ' A trial run of the query: ExecuteScalar returns Nothing when no row qualifies, so
            ' the reader is never opened.
            If cmd.ExecuteScalar Is Nothing Then
                If itemcode = "" Then
                    lblInfo.Text = "No Item Found"
                    Return False
                Else
                    lblInfo.Text = mfgcode & vbCrLf & itemcode & vbCrLf & WELSALIX3x.varCurrency & " " & price.ToString("0.00") & vbCrLf & itemdesc
                    Return False
                End If
            End If

            r = cmd.ExecuteReader
            Dim receiptuuid As String = ""
            Dim priceuuid = ""
            While r.Read

                ' Column 2 is i.itemuuid, column 6 is itemprice.locuuid and column 7 is
                ' itemprice.price in the select list above.
                Dim itemuuid As String = r.GetString(2)


                ' Counts this item's prices that have both dates set and cover now, to tell
                ' whether a dated price is currently in force.
                cmd.CommandText = "Select count(J.itemcode) as cnt From inventoryitem J Left Join itemprice P On J.itemuuid = P.itemuuid Left Join inventorylocation LOC On P.locuuid = LOC.locuuid Left Join unit U on U.unituuid=P.selling_unit Where J.itemuuid='" & itemuuid & "' " &
                    " And J.companyid = " & WELSALIX3x.companyid & " AND (not P.effective_fr is null AND not P.effective_to is null) " &
                    " And (P.locuuid = '" & WELSALIX3x.locuuid & "' or P.allbranch=1) and (( " +
                    "CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and " +
                    "CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')) " +
                    "and J.pos_sequence !='-2' and (min_qty = 0 or min_qty is null) and (membership_category_uuid = '' or membership_category_uuid is null )"

                Dim cnt As Integer = 0
                Try
                    ' If the count fails, cnt stays 0, and the row is then judged as if no dated
                    ' price existed.
                    cnt = cmd.ExecuteScalar
                Catch ex As Exception
                End Try

                ' A dated price in force beats undated ones. Suppose the item has one current
                ' dated row and one undated row: cnt is 1, so the undated row (fr "") is skipped
                ' and the dated row is taken. With cnt 0, only undated rows or rows starting
                ' before 2010 qualify.
                If (cnt > 0 And r("fr").ToString <> "") Or (cnt = 0 And (r("fr").ToString = "" Or Val(r("fr_year").ToString) < 2010)) Then
                    itemcode = r.GetString(0)
                    receiptuuid = r.GetString(6)
                    priceuuid = r("priceuuid").ToString
                    itemdesc = r("itemdesc").ToString
                    price = r.GetValue(7)
                    ' Only the first qualifying row in pos_sequence, itemcode order is used.
                    Exit While
                End If
            End While
            r.Close()
            cmd.Connection.Close()
        End If

        ' An empty code, or no qualifying row, leaves itemcode empty and the "No Item Found"
        ' message is shown.
        If itemcode = "" Then
            lblInfo.Text = "No Item Found"
            Return False
        Else
            lblInfo.Text = mfgcode & vbCrLf & itemcode & vbCrLf & WELSALIX3x.varCurrency & " " & price.ToString("0.00") & vbCrLf & itemdesc
            Return True
        End If
    End Function

    ''' <summary>
    ''' Focus goes to the code box when the form first appears, so scanner input lands there at
    ''' once.
    ''' </summary>
    Private Sub frmItemScanner3x_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtMfgCode.Text = ""
        txtMfgCode.Focus()
    End Sub
End Class
