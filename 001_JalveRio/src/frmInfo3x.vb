' Fills a two-column Item/Description table and shows it in a grid as an information screen. The
' screen lists contact details, the client executable's file version, permission and tax settings,
' the hardware key, the rounding step and icon credits. On load, loadtInfo resets the schema, the
' table is bound to the grid, and a memo editor lets CR/LF-joined descriptions show on several
' lines. Every row goes through addRow, which appends straight to the bound table, so rows appear
' in call order. Buttons open a help file, a support dialog and a web page.
Imports DevExpress.XtraEditors.Repository
Public Class frmInfo3x

    ''' <summary>
    ''' Text slots of the form name=true/false; loadPerm is the only writer and uses only slot 0.
    ''' </summary>
    Dim perm(100) As String

    Dim tInfo As New DataTable

    Private Sub loadtInfo()
        ' Both rows and columns are cleared so a reload does not add an existing column name,
        ' which DataTable rejects with an exception.
        tInfo.Rows.Clear()
        tInfo.Columns.Clear()
        tInfo.Columns.Add("Item")
        tInfo.Columns.Add("Description")
    End Sub

    Private Sub addRow(item As String, desc As String)
        Dim r As DataRow
        r = tInfo.NewRow
        r.Item("Item") = item
        r.Item("Description") = desc
        tInfo.Rows.Add(r)

    End Sub

    Private Sub iconCredits()
        ' A blank row separates the credits from the rows above.
        addRow(" ", " ")

        addRow("Icons", "Icons made by Freepik from www.flaticon.com")
        addRow("Icons", "Icons made by Vectors Market from www.flaticon.com")
        addRow("Icons", "Icons made by studio_artist from www.flaticon.com")
        addRow("Icons", "Icons made by designer_one from www.flaticon.com")
        addRow("Icons", "Icons made by Alex Sample from www.flaticon.com")
        addRow("Icons", "Icons made by Sam Example from www.flaticon.com")
        addRow("Icons", "Icons made by Smashicons from www.flaticon.com")
        addRow("Icons", "Icons made by IconFan42 from www.flaticon.com")
        addRow("Icons", "Icons made by pixel2020 from www.flaticon.com")
        addRow("Icons", "Icons made by GlyphWorks from www.flaticon.com")
        addRow("Icons", "Icons made by artmaker7 from www.flaticon.com")
    End Sub

    Private Sub frmInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)

        loadtInfo()
        gcInfo.DataSource = tInfo
        gvInfo.Columns("Item").Width = 50

        Dim myFileVersionInfo As FileVersionInfo
        ' The memo editor lets Description cells show the CR/LF line breaks used in the phone and
        ' address rows.
        Dim memoEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        gcInfo.RepositoryItems.Add(memoEdit)
        gvInfo.Columns("Description").ColumnEdit = memoEdit

        btnHelp.Visible = True
        ' The help button is shown by default and hidden only when remove_bmomy is set.
        If remove_bmomy Then
            btnHelp.Visible = False
        End If

        addRow("Developer", "Example Software Sdn Bhd")
        addRow("Phone Penang", "Tel: +60 0 000 0001" & Chr(13) & Chr(10) & "Fax: +60 0 000 0002")
        addRow("Phone KL", "Tel: +60 0 000 0003 / +60 0 000 0004" & Chr(13) & Chr(10) & "Fax: +60 0 000 0005")
        addRow("Phone Johor", "Tel: +60 0 000 0006")
        addRow("Email", "sales@company.example")
        addRow("Address Penang", "Unit 1-1-1, Sample Tower," & Chr(13) & Chr(10) & "No. 1, Example Road, " & _
                                 Chr(13) & Chr(10) & "00000 Sample Town, " & Chr(13) & Chr(10) & "Penang, Malaysia")

        addRow("Address Kuala Lumpur", "No.A-1-1, Block A, Example Plaza," & Chr(13) & Chr(10) & "Sample Street 1," & Chr(13) & Chr(10) & "Example District 00000," & Chr(13) & Chr(10) & "Kuala Lumpur, Malaysia")
        addRow("Address Johor", "01-01, Example Avenue 1/1," & Chr(13) & Chr(10) & "Sample Gardens," & Chr(13) & Chr(10) & "00000 Example City," & Chr(13) & Chr(10) & "Johor, Malaysia")

        addRow("Facebook", "www.facebook.com/ExampleStore/")
        addRow("Web Site", "www.store.example")
        addRow("Web Site", "www.company.example")
        addRow("Lazada Store", "www.lazada.com.my/shop/example-store/")

        addRow(" ", " ")
        ' The version shown comes from BMO-client.exe in the startup folder, not from this form's
        ' own assembly, so that file must exist there.
        myFileVersionInfo = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\BMO-client.exe")

        addRow("Version", myFileVersionInfo.FileVersion.ToString())

        ' Without WELSALIX3x, the permission and tax rows are skipped, but the hardware key and
        ' round-up rows still show.
        If Not WELSALIX3x Is Nothing Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) Then
                addRow("Voucher", "Online, speed will be affected by broadband speed.")
            End If
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online) Then
                addRow("Item Serial", "Online, speed will be affected by broadband speed.")
            End If

            If WELSALIXAdmin3x.varTaxOnline Then
                addRow("Tax control", "Online")
            End If

            If overalltax_enable Then
                ' The overall tax type is fetched once and kept in the shared variable, so later
                ' loads skip the call.
                If overalltax_type Is Nothing Then
                    overalltax_type = WELSALIX3x.getOverallTax_type()
                End If
                addRow("Overal Tax", "Overall Tax enabled at " & overalltax_type.ToString() & " " & overalltax.ToString())
            End If
        Else
            gvInfo.Columns("Item").Width = 50
        End If

        addRow("Hardware Key", SN3x.getSerial())
        ' varRoundUp is scaled by 100 and formatted with no decimals, e.g. 0.05 gives "nearest 5"
        ' and 0.10 gives "nearest 10".
        addRow("Round Up", "System auto round up to nearest " & (WELSALIXAdmin3x.varRoundUp * 100).ToString("0"))

        iconCredits()

    End Sub

    Private Sub loadPerm()

        ' The permission is recorded as text: false when getPermission returns False, true
        ' otherwise.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change) = False Then
            perm(0) = "Perform_Price_Change=false"
        Else
            perm(0) = "Perform_Price_Change=true"
        End If

    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Opens the guide on its index tab with an empty keyword.
        Help.ShowHelp(Me, Application.StartupPath & "\POSguide.chm", HelpNavigator.Index, "")
    End Sub

    Private Sub btnSupport_Click(sender As Object, e As EventArgs) Handles btnSupport.Click
        frmSupport.ShowDialog()
    End Sub

    Private Sub lblBMOlink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        Process.Start("http://store.example")
    End Sub
End Class
