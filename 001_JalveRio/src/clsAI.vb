' Guesses which search method a typed search string belongs to by turning the text into 0/1
' features and scoring each candidate method against past searches in cust_search and per-method
' length counts in cust_search_mode. ai_cust_search computes the features, refreshes
' cust_search_mode, adds points per method plus a possibility total, and always hands the result
' to perform_search. perform_search runs a prefix lookup on the customer or admin table when
' possibility reaches 30, using prompt_dt_possible to pick among several hits, and calls
' prompt_cust_search to ask for the method when confidence is low and prompting is allowed. One
' search_score object travels through all of these and is changed in place, while getLastRecord,
' update_cust_search and insert_cust_search move it to and from a cust_search row. Each query
' block opens the connection of the command it obtains and closes it afterwards.
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql

Public Class clsAI

    ''' <summary>
    ''' Carries one search through the class: the feature flags, the point totals, the guessed and
    ''' confirmed method and the ids found by the lookup. The same instance is changed and returned
    ''' by the scoring, lookup and dialog methods, and most feature fields mirror cust_search
    ''' columns of the same or similar name.
    ''' </summary>
    Public Class search_score
        ''' <summary>
        ''' Key of the stored cust_search row; filled only by getLastRecord and used as the row key
        ''' by update_cust_search.
        ''' </summary>
        Public cust_searchID As Int32
        Public search_text As String
        Public complete_search_text As String
        ''' <summary>
        ''' This field and the flags below it, except text_length, hold 1 or 0 as set by the regex
        ''' and lookup tests in ai_cust_search; earlier rows are matched on the exact combination of
        ''' these flags.
        ''' </summary>
        Public all_number As Int32
        Public all_letter As Int32
        Public got_space As Int32
        Public start_with_letter As Int32
        Public number_and_dash As Int32
        Public possible_phone As Int32
        ''' <summary>
        ''' 1 when the text equals an existing admin usercode exactly.
        ''' </summary>
        Public possibleAdminUserName As Int32
        ''' <summary>
        ''' Character count of the search text, compared with each method's stored length from
        ''' cust_search_mode.
        ''' </summary>
        Public text_length As Int32
        Public start_with_receipt_prefix As Int32
        Public start_with_invoice_prefix As Int32
        ''' <summary>
        ''' Point total of the winning method, e.g. 6 when two earlier rows with the same flags were
        ''' answered with it.
        ''' </summary>
        Public score As Int32

        ''' <summary>
        ''' Method picked by the scoring; perform_search switches on this value.
        ''' </summary>
        Public guess As String
        ''' <summary>
        ''' Starts as a copy of guess and is replaced by the combo text when the user confirms in
        ''' prompt_cust_search; prompt_dt_possible uses it to choose which columns to show and read.
        ''' </summary>
        Public answer As String
        ''' <summary>
        ''' Confidence points: +20 for any flag match, +10 for an exact length match, +50 per answer
        ''' group with identical text; perform_search compares the total with 30.
        ''' </summary>
        Public possibility As Int32

        Public control_name As String
        Public use_date As Boolean

        ''' <summary>
        ''' Filled by the single-row lookups in perform_search or by the row chosen in
        ''' prompt_dt_possible; left empty when nothing was found or chosen.
        ''' </summary>
        Public result_customeruuid As String
        Public result_adminid As Int32
        Public result_adminuuid As String

    End Class

    ''' <summary>
    ''' Method names built by the constructor; the entries "Customer", "Phone" and "Opened By" must
    ''' stay spelled exactly as the Case labels in perform_search and prompt_dt_possible, or those
    ''' lookups and layouts are not reached.
    ''' </summary>
    Public lstMethode As List(Of String)
    Sub New()
        lstMethode = New List(Of String)

        lstMethode.Add("MFG Code")
        lstMethode.Add("Serial")
        lstMethode.Add("Customer")
        lstMethode.Add("Phone")
        lstMethode.Add("IC")
        lstMethode.Add("Info")
        lstMethode.Add("Opened By")
        lstMethode.Add("Table No.")
        lstMethode.Add("Prepaid Credit")
        lstMethode.Add("Receipt")
        lstMethode.Add("Invoice")
    End Sub

    ''' <summary>
    ''' Shows a modal dialog whose combo box is filled from method_list and preset to p.guess.
    ''' Confirm writes the combo text into p.answer; closing the window any other way leaves
    ''' p.answer as it was. Returns the same object it was given.
    ''' </summary>
    Public Function prompt_cust_search(p As search_score, method_list As List(Of String)) As search_score
        Dim frm As New Form
        Dim combo As ComboBox
        Dim lbl As Label
        Dim btnConfirm As Button

        lbl = New Label
        With lbl
            .Text = "Please confirm suggestion as below:"
            .Font = New Font("Microsoft Sans Serif", 12)
            .Width = 200
            .Height = 30
            .Location = New Point(20, 20)
        End With

        combo = New ComboBox
        For Each s As String In method_list
            combo.Items.Add(s)
        Next
        With combo
            .Width = 200
            .Font = New Font("Microsoft Sans Serif", 12)
            .Location = New Point(lbl.Location.X, lbl.Location.Y + lbl.Height)

            ' Setting Text instead of a selected index lets a guess that is not in the list still
            ' appear, and with the default editable combo style the user can also type a value
            ' that is not listed.
            .Text = p.guess
        End With

        btnConfirm = New Button
        With btnConfirm
            .Text = "Confirm"
            .Width = 200
            .Height = 50
            .Font = New Font("Microsoft Sans Serif", 12)
            .Location = New Point(combo.Location.X, combo.Location.Y + combo.Height + 20)
            ' The closure captures p, so the answer is written onto the caller's object before the
            ' form closes.
            AddHandler .Click, Sub(sn, ev)
                                   p.answer = combo.Text
                                   frm.Close()
                               End Sub
        End With

        With frm
            .Text = "Option Prompt"
            .Width = 250
            .Height = 200
            .StartPosition = FormStartPosition.CenterScreen
            .FormBorderStyle = FormBorderStyle.FixedToolWindow
            .Controls.Add(lbl)
            .Controls.Add(combo)
            .Controls.Add(btnConfirm)
        End With
        frm.TopMost = WELSALIXAdmin3x.varTopMost
        ' ShowDialog blocks until Confirm or the close box ends the dialog, so p is returned only
        ' after the user has acted.
        frm.ShowDialog()
        Return p
    End Function

    ''' <summary>
    ''' Lists candidate rows in a grid and lets the user pick one. What is copied from the current
    ''' row depends on p.answer: customeruuid with comname or office_no, or admin_id and adminuuid
    ''' with username, and any other answer copies nothing. The table must contain the named columns
    ''' for that answer, since cells are read by name.
    ''' </summary>
    Public Function prompt_dt_possible(dt As DataTable, p As search_score) As search_score
        Dim frm As New Form
        Dim dgrid As DataGridView
        Dim btnConfirm As Button

        dgrid = New DataGridView
        With dgrid
            .Width = 350
            .Height = 200
            .AutoGenerateColumns = True

            ' Binding to DefaultView with AutoGenerateColumns creates one grid column per table
            ' column; the Shown handler then hides all but the relevant ones.
            .DataSource = dt.DefaultView
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .AllowUserToAddRows = False
            .Font = New Font("Microsoft Sans Serif", 12)
            .Location = New Point(20, 20)

            .ColumnHeadersHeight = 35
            .RowTemplate.Height = 35

            .RowHeadersVisible = True
            .RowHeadersWidth = 35
            ' Paints the 1-based row number in the row header, so row index 0 shows "1". The
            ' header is widened to the text width plus 20 pixels whenever a longer number would
            ' not fit, and is never narrowed.
            AddHandler .RowPostPaint, Sub(sender As Object, e As DataGridViewRowPostPaintEventArgs)
                                          Dim strRowNumber As String = (e.RowIndex + 1).ToString()
                                          Dim size As SizeF = e.Graphics.MeasureString(strRowNumber, dgrid.Font)
                                          If dgrid.RowHeadersWidth < CInt(size.Width + 20) Then
                                              dgrid.RowHeadersWidth = CInt(size.Width + 20)
                                          End If
                                          Dim b As Brush = SystemBrushes.ControlText
                                          ' The number is drawn 15 pixels in from the header's
                                          ' left edge and centred vertically by taking half of the
                                          ' row height left over after the text height.
                                          e.Graphics.DrawString(strRowNumber, dgrid.Font, b, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + ((e.RowBounds.Height - size.Height) / 2))
                                      End Sub
        End With

        btnConfirm = New Button
        With btnConfirm
            .Width = 352
            .Height = 50
            .Text = "Confirm"
            .Location = New Point(dgrid.Location.X, dgrid.Location.Y + dgrid.Height + 10)
            ' The form closes in every branch, even after the "No contact selected." message, so p
            ' can come back with no result fields set.
            AddHandler .Click, Sub(sn, ev)
                                   If (p.answer = "Customer") Then
                                       Dim rw As DataGridViewRow
                                       rw = dgrid.CurrentRow
                                       If (rw IsNot Nothing) Then
                                           Dim customeruuid As String
                                           ' CurrentRow is the row holding the focused cell, so
                                           ' the row the user highlighted is the one taken.
                                           customeruuid = dgrid.CurrentRow.Cells("customeruuid").Value
                                           p.result_customeruuid = customeruuid
                                           p.search_text = dgrid.CurrentRow.Cells("comname").Value
                                       Else
                                           frmTopMsgBox.showMsg("No contact selected.", 1000)
                                       End If
                                   ElseIf (p.answer = "Phone") Then
                                       Dim rw As DataGridViewRow
                                       rw = dgrid.CurrentRow
                                       If (rw IsNot Nothing) Then
                                           Dim customeruuid As String
                                           customeruuid = dgrid.CurrentRow.Cells("customeruuid").Value
                                           p.result_customeruuid = customeruuid
                                           p.search_text = dgrid.CurrentRow.Cells("office_no").Value
                                       Else
                                           frmTopMsgBox.showMsg("No contact selected.", 1000)
                                       End If
                                   ElseIf (p.answer = "Opened By") Then
                                       Dim rw As DataGridViewRow
                                       rw = dgrid.CurrentRow
                                       If (rw IsNot Nothing) Then

                                           Dim adminuuid As String
                                           Dim adminid As String
                                           adminuuid = dgrid.CurrentRow.Cells("adminuuid").Value
                                           adminid = dgrid.CurrentRow.Cells("admin_id").Value

                                           p.result_adminid = adminid
                                           p.result_adminuuid = adminuuid

                                           p.search_text = dgrid.CurrentRow.Cells("username").Value

                                       Else
                                           frmTopMsgBox.showMsg("No contact selected.", 1000)
                                       End If

                                   End If

                                   frm.Close()
                               End Sub
        End With

        With frm
            .Text = "Multiple data found"
            .Width = 400
            .Height = 360
            .StartPosition = FormStartPosition.CenterScreen
            .FormBorderStyle = FormBorderStyle.FixedToolWindow
            .Controls.Add(dgrid)
            .Controls.Add(btnConfirm)

            ' Visibility is set once the form is shown and the grid has its generated columns;
            ' each branch hides every column and shows only the named ones with Fill sizing.
            AddHandler .Shown, Sub(sn, ev)
                                   If (p.answer = "Customer") Then
                                       For Each col As DataGridViewColumn In dgrid.Columns
                                           col.Visible = False
                                           Select Case col.Name
                                               Case "comname"
                                                   col.HeaderText = "Contact"
                                                   col.Visible = True
                                                   col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                               ' In the Customer layout a column named "Phone"
                                               ' appears only if the table has one.
                                               Case "Phone"
                                                   col.HeaderText = "Phone"
                                                   col.Visible = True
                                                   col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                           End Select
                                       Next
                                   ElseIf (p.answer = "Phone") Then
                                       For Each col As DataGridViewColumn In dgrid.Columns
                                           col.Visible = False
                                           Select Case col.Name
                                               Case "comname"
                                                   col.HeaderText = "Contact"
                                                   col.Visible = True
                                                   col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                               Case "office_no"
                                                   col.HeaderText = "Phone"
                                                   col.Visible = True
                                                   col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                           End Select
                                       Next
                                   ElseIf (p.answer = "Opened By") Then
                                       For Each col As DataGridViewColumn In dgrid.Columns
                                           col.Visible = False
                                           Select Case col.Name
                                               Case "usercode"
                                                   col.HeaderText = "Admin"
                                                   col.Visible = True
                                                   col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                                           End Select
                                       Next
                                   End If
                               End Sub
        End With
        frm.TopMost = WELSALIXAdmin3x.varTopMost
        frm.ShowDialog()
        Return p
    End Function

    ''' <summary>
    ''' Loads the cust_search row whose search_text equals t into a new search_score; when no row
    ''' matches, the object keeps its defaults of zeros and Nothing strings. text_length is not read
    ''' back, so it stays 0.
    ''' </summary>
    Public Function getLastRecord(t As String) As search_score
        Dim p As New search_score
        Dim cmd As SqlCommand
        Dim dr As SqlClient.SqlDataReader

        cmd = DB.getAIPOScmd
        cmd.Connection.Open()
        cmd.CommandText = "select top(1) cust_searchID, search_text, all_number, all_letter, got_space, start_with_letter, number_and_dash, possible_phone, possible_admin_username, text_length, start_with_receipt_prefix, start_with_invoice_prefix, score, guess, answer, possibility, control_name from cust_search where search_text = @search_text"
        cmd.CommandText = t_my_select(cmd.CommandText)
        ' A Nothing argument is bound as an empty string.
        cmd.Parameters.AddWithValue("@search_text", If(t, ""))
        dr = cmd.ExecuteReader

        ' If the reader returned several rows, each would overwrite the fields and the last one
        ' read would win.
        Do While dr.Read()
            p.cust_searchID = CInt(dr("cust_searchID"))

            p.search_text = CStr(dr("search_text"))
            p.all_number = CInt(dr("all_number"))
            p.all_letter = CInt(dr("all_letter"))
            p.got_space = CInt(dr("got_space"))
            p.start_with_letter = CInt(dr("start_with_letter"))
            p.number_and_dash = CInt(dr("number_and_dash"))
            p.possible_phone = CInt(dr("possible_phone"))
            p.possibleAdminUserName = CInt(dr("possible_admin_username"))
            p.start_with_receipt_prefix = CInt(dr("start_with_receipt_prefix"))
            p.start_with_invoice_prefix = CInt(dr("start_with_invoice_prefix"))
            p.score = CInt(dr("score"))
            p.guess = CStr(dr("guess"))
            p.answer = CStr(dr("answer"))
            p.possibility = CInt(dr("possibility"))
            p.control_name = CStr(dr("control_name"))
        Loop
        dr.Close()
        cmd.Connection.Close()

        Return p
    End Function

    ''' <summary>
    ''' Writes the fields of p back to the cust_search row identified by p.cust_searchID. Integer
    ''' features are placed into the SQL text, while the four string fields go in as parameters with
    ''' Nothing turned into an empty string.
    ''' </summary>
    Public Sub update_cust_search(p As search_score)
        Dim cmd As SqlCommand
        cmd = DB.getAIPOScmd
        cmd.Connection.Open()
        cmd.CommandText = "UPDATE cust_search set search_text = @search_text, all_number='" + CStr(p.all_number) + "', all_letter ='" + CStr(p.all_letter) + "', got_space = '" + CStr(p.got_space) + "', start_with_letter = '" + CStr(p.start_with_letter) + "', number_and_dash = '" + CStr(p.number_and_dash) + "', possible_phone = '" + p.possible_phone.ToString + "', possible_admin_username = '" + p.possibleAdminUserName.ToString + "', text_length = '" + p.text_length.ToString + "', start_with_receipt_prefix = '" + p.start_with_receipt_prefix.ToString + "', start_with_invoice_prefix = '" + p.start_with_invoice_prefix.ToString + "', score = '" + p.score.ToString + "', guess = @guess, answer = @answer, possibility = '" + p.possibility.ToString + "', control_name = @control_name where cust_searchID = " + CStr(p.cust_searchID)
        cmd.Parameters.AddWithValue("@search_text", If(p.search_text, ""))
        cmd.Parameters.AddWithValue("@guess", If(p.guess, ""))
        cmd.Parameters.AddWithValue("@answer", If(p.answer, ""))
        cmd.Parameters.AddWithValue("@control_name", If(p.control_name, ""))

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Adds p as a new cust_search row with the same split between inlined integers and string
    ''' parameters; cust_searchID is not in the column list and is not read back into p.
    ''' </summary>
    Public Sub insert_cust_search(p As search_score)
        Dim cmd As SqlCommand

        cmd = DB.getAIPOScmd
        cmd.Connection.Open()
        cmd.CommandText = "insert into cust_search (search_text, all_number, all_letter, got_space, start_with_letter, number_and_dash, possible_phone, possible_admin_username, text_length, start_with_receipt_prefix, start_with_invoice_prefix, score, guess, answer, possibility, control_name) values (@search_text, " + p.all_number.ToString + ", " + p.all_letter.ToString + ", " + p.got_space.ToString + ", " + p.start_with_letter.ToString + ", " + p.number_and_dash.ToString + ", " + p.possible_phone.ToString + "," + p.possibleAdminUserName.ToString + ", " + p.text_length.ToString + ", " + p.start_with_receipt_prefix.ToString + ", " + p.start_with_invoice_prefix.ToString + "," + p.score.ToString + ",@guess,@answer,'" + p.possibility.ToString + "',@control_name)"
        cmd.Parameters.AddWithValue("@search_text", If(p.search_text, ""))
        cmd.Parameters.AddWithValue("@guess", If(p.guess, ""))
        cmd.Parameters.AddWithValue("@answer", If(p.answer, ""))
        cmd.Parameters.AddWithValue("@control_name", If(p.control_name, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Classifies t: computes the flags, refreshes per-method length counts, adds points to each
    ''' method in method_list from three sources, takes the highest, then always calls
    ''' perform_search. An empty t skips all scoring, so possibility stays 0.
    ''' </summary>
    Public Function ai_cust_search(t As String, method_list As List(Of String), prompt As Boolean, control_name As String) As search_score
        Dim i_normal_point_start, i_letter_number_point_start, i_normal_point_end As Integer
        Dim start_letter, all_letter, all_letter_string, got_space As Integer
        Dim number_and_dash, possible_phone, text_length As Integer
        Dim possibleAdminUserName As Integer
        Dim start_with_receipt_prefix, start_with_invoice_prefix As Integer
        Dim sql As String
        Dim sqlPoint As Double
        Dim cmd, cmd1, cmd2 As SqlCommand
        Dim dr1, dr2 As SqlClient.SqlDataReader
        Dim dt1, dt2 As DataTable
        Dim final_score As search_score

        sqlPoint = 0
        ' Points per piece of evidence: 3 per earlier row sharing all flags, 2 for a method whose
        ' stored length equals the text length plus 2 more to the nearest-length method, and 3 per
        ' answer group of identical earlier text.
        i_normal_point_start = 3
        i_letter_number_point_start = 2
        i_normal_point_end = 3

        final_score = New search_score
        final_score.search_text = t

        If t <> "" Then
            Dim prefix_inv, prefix_rec As String

            prefix_rec = WELSALIXAdmin3x.varPrefix
            prefix_inv = WELSALIX3x.getConfigPara_branch("INV_PRE")

            ' Each regex test yields 1 or 0; all_letter_string is the digits-only test and is
            ' stored in the all_number field.
            all_letter_string = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^[0-9]*$") = True, 1, 0))
            all_letter = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^[Aa-zZ]*$") = True, 1, 0))
            got_space = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^* .*$") = True, 1, 0))
            start_letter = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^[a-z].*$") = True, 1, 0))

            start_with_receipt_prefix = 0
            ' With no configured prefix the flag stays 0; otherwise the prefix is used as a
            ' pattern anchored at the start of t, so prefix "R" makes "R1001" score 1.
            If prefix_rec <> "" Then
                If System.Text.RegularExpressions.Regex.IsMatch(t, "^(" + prefix_rec + ").*$") Then
                    start_with_receipt_prefix = 1
                Else
                    start_with_receipt_prefix = 0
                End If
            End If

            start_with_invoice_prefix = 0
            If prefix_inv <> "" Then
                If System.Text.RegularExpressions.Regex.IsMatch(t, "^(" + prefix_inv + ").*$") Then
                    start_with_invoice_prefix = 1
                Else
                    start_with_invoice_prefix = 0
                End If
            End If

            ' Digits, then one or more dashes, then optional digits, e.g. "123-45" or "123-" give
            ' 1.
            number_and_dash = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^[0-9]+[\-]+[0-9]*$") = True, 1, 0))
            ' 1 when t starts with 0 or + followed by two digits, e.g. "+6012" but not "+6a".
            possible_phone = CInt(IIf(System.Text.RegularExpressions.Regex.IsMatch(t, "^(0|\+)[0-9][0-9].*$") = True, 1, 0))

            ' Any admin row whose usercode equals the text exactly sets the flag; the query runs
            ' on a getCmd command, the same source perform_search uses for the admin and customer
            ' lookups.
            possibleAdminUserName = 0
            Dim cmd9 As SqlCommand
            cmd9 = getCmd()
            cmd9.Connection.Open()
            cmd9.CommandText = "select usercode from admin where usercode = @usercode"
            cmd9.Parameters.AddWithValue("@usercode", final_score.search_text)
            Dim dr9 As SqlDataReader
            dr9 = cmd9.ExecuteReader
            While dr9.Read
                possibleAdminUserName = 1
            End While
            dr9.Close()
            cmd9.Connection.Close()

            text_length = t.Length
            With final_score
                .all_number = all_letter_string
                .all_letter = all_letter
                .got_space = got_space
                .start_with_letter = start_letter
                .start_with_receipt_prefix = start_with_receipt_prefix
                .start_with_invoice_prefix = start_with_invoice_prefix
                .number_and_dash = number_and_dash
                .possible_phone = possible_phone
                .possibleAdminUserName = possibleAdminUserName
                .text_length = text_length

                .control_name = control_name
            End With

            cmd = DB.getAIPOScmd
            cmd.Connection.Open()

            ' methode_list_len maps a method to one stored text length; method_list_count holds
            ' the running points, starting at 0 for each method in method_list.
            Dim methode_list_len As New Dictionary(Of String, Integer)
            Dim method_list_count As New Dictionary(Of String, Integer)
            For Each s As String In method_list
                method_list_count.Add(s, 0)
            Next

            cmd1 = DB.getAIPOScmd
            cmd1.Connection.Open()
            ' Refreshes cust_search_mode for each method: finds the earliest last_update among its
            ' rows, then counts every cust_search row answered with that method created on or
            ' after that day, adding 1 to the count for its length or inserting a count of 1 for a
            ' new length.
            For Each s As String In method_list
                sql = "select answer, text_len, text_count, last_update from cust_search_mode where answer = @answer"
                cmd1.CommandText = sql
                cmd1.Parameters.Clear()
                cmd1.Parameters.AddWithValue("@answer", s)
                dr1 = cmd1.ExecuteReader
                dt1 = New DataTable
                dt1.Load(dr1)

                Dim mydate As DateTime
                For Each rw As DataRow In dt1.Rows
                    If mydate = Nothing Then
                        mydate = CDate(rw("last_update"))
                    Else
                        If CDate(mydate) > CDate(rw("last_update")) Then
                            mydate = CDate(rw("last_update"))
                        End If
                    End If
                Next

                Dim update_bydate As String
                update_bydate = ""
                ' If mydate is Nothing, the date filter is left out and every cust_search row for
                ' the method is counted.
                If mydate <> Nothing Then
                    ' The time part is dropped and replaced by 00:00:01 of the same day.
                    update_bydate = " and created_date >= '" & mydate.ToString("yyyy-MM-dd 00:00:01") & "'"
                End If

                ' cmd1 still carries the @answer parameter added for the previous query, so it is
                ' reused here without being added again.
                sql = "select search_text, text_length, answer from cust_search where answer = @answer" & update_bydate
                cmd1.CommandText = sql
                ' dt1.Load consumed and closed the earlier reader, which lets cmd1 execute again
                ' on the same connection.
                dr1 = cmd1.ExecuteReader()

                Dim cmd4 As SqlCommand
                ' A separate command is needed because dr1 stays open on cmd1's connection while
                ' the inserts and updates run.
                cmd4 = DB.getAIPOScmd
                cmd4.Connection.Open()

                While dr1.Read()
                    Dim exists As Boolean
                    exists = False
                    ' The in-memory text_count of a matching row is raised too, and exists decides
                    ' between the UPDATE and the INSERT below.
                    For Each rw As DataRow In dt1.Rows
                        If rw("text_len") = dr1("text_length") Then
                            exists = True
                            rw("text_count") = rw("text_count") + 1
                        End If
                    Next
                    Dim sql4 As String
                    sql4 = ""
                    If exists = False Then
                        sql4 = "Insert into cust_search_mode (answer, text_len, text_count) values (@answer, @text_len, 1)"
                    Else
                        sql4 = "update cust_search_mode set text_count = text_count + 1 where answer = @answer and text_len = @text_len"
                    End If
                    cmd4.CommandText = sql4
                    cmd4.Parameters.Clear()
                    cmd4.Parameters.AddWithValue("@answer", dr1("answer"))
                    cmd4.Parameters.AddWithValue("@text_len", dr1("text_length"))
                    cmd4.ExecuteNonQuery()
                End While
                cmd4.Connection.Close()

                dr1.Close()
            Next

            For Each s As String In method_list
                ' Takes, per method, the length row with the lowest text_count and records its
                ' text_len; methods with no mode rows are absent from methode_list_len and get no
                ' length points.
                sql = "select top(1) answer, text_len, text_count, last_update from cust_search_mode where answer = @answer order by text_count asc"
                sql = t_my_select(sql)

                cmd1.CommandText = sql
                cmd1.Parameters.Clear()
                cmd1.Parameters.AddWithValue("@answer", s)
                dr1 = cmd1.ExecuteReader()
                dt1 = New DataTable
                dt1.Load(dr1)
                If dt1.Rows.Count > 0 Then
                    Dim rw As DataRow

                    rw = dt1.Rows(0)
                    methode_list_len.Add(s, CInt(rw("text_len")))

                End If
            Next

            cmd1.Connection.Close()

            ' Finds earlier searches with exactly the same nine flags, ignoring text_length; the
            ' flags are 0 or 1 integers, so they are written into the SQL directly.
            sql = "select search_text, all_number, all_letter, got_space, start_with_letter, number_and_dash, possible_phone, possible_admin_username, text_length, start_with_receipt_prefix, start_with_invoice_prefix, score, guess, answer from cust_search where all_number = " & all_letter_string.ToString + " and all_letter = " + all_letter.ToString + " and got_space = " + got_space.ToString + " and start_with_letter = " + start_letter.ToString + " and number_and_dash = " + number_and_dash.ToString + " and possible_phone = " + possible_phone.ToString + " and possible_admin_username = " & possibleAdminUserName.ToString & " and start_with_receipt_prefix = " + start_with_receipt_prefix.ToString + " and start_with_invoice_prefix = " + start_with_invoice_prefix.ToString
            cmd2 = DB.getAIPOScmd
            cmd2.Connection.Open()
            cmd2.CommandText = sql
            dr2 = cmd2.ExecuteReader()
            dt2 = New DataTable
            dt2.Load(dr2)


            ' Each matching row adds 3 to its answer, so two Phone rows and one Customer row give
            ' Phone 6 and Customer 3, and any match adds 20 to possibility.
            If dt2.Rows.Count > 0 Then
                For Each dr_temp As DataRow In dt2.Rows
                    method_list_count(dr_temp("answer")) += i_normal_point_start
                Next
                final_score.possibility += 20
            Else
                ' final_score is new here, so possibility is already 0 and this only keeps it
                ' there.
                final_score.possibility = 0
            End If

            Dim len_start_at As Integer = 0
            Dim len_count_exists As Boolean
            len_count_exists = False
            ' Starts high so the first method compared normally becomes the nearest.
            Dim least_len_diff As Integer = 10000
            Dim high_appear_methode As String
            high_appear_methode = ""

            ' For text length 8 with stored lengths Phone 8 and Customer 12, Phone gets 2 for the
            ' exact match and 2 more for being nearest, and possibility rises by 10; with no exact
            ' match no method gets length points. Ties in distance keep the method seen first.
            For Each kv As KeyValuePair(Of String, Integer) In methode_list_len
                Dim len_diff As Integer
                len_diff = Math.Abs(text_length - kv.Value)
                If len_diff < least_len_diff Then
                    least_len_diff = len_diff
                    high_appear_methode = kv.Key
                End If

                If kv.Value = text_length Then
                    len_count_exists = True
                    method_list_count.Item(kv.Key) += i_letter_number_point_start
                End If

            Next

            If len_count_exists Then
                method_list_count.Item(high_appear_methode) += i_letter_number_point_start
                final_score.possibility += 10
            End If

            ' Groups earlier rows whose text equals t by answer; each group adds 3 to its method
            ' and 50 to possibility, so one earlier identical search alone passes the confidence
            ' level of 30.
            sql = "select max(search_text) as search_text, max(answer) as answer, count(answer) as answer_count from cust_search where search_text = @search_text group by answer"
            cmd2.CommandText = sql
            ' cmd2 had no parameters so far, so @search_text is added once here; dt2.Load closed
            ' the previous reader so the command can run again.
            cmd2.Parameters.AddWithValue("@search_text", t)
            dr2 = cmd2.ExecuteReader()

            While dr2.Read()
                method_list_count(dr2("answer")) += i_normal_point_end
                final_score.possibility += 50
            End While
            cmd2.Connection.Close()

            ' Picks the method with the most points. The strict comparison keeps the first one
            ' enumerated on a tie, and the low start value means a method with 0 points is still
            ' picked, so guess is set whenever method_list is non-empty.
            Dim method_count_answer As Integer = -10000
            Dim std_answer As String = ""
            For Each kv As KeyValuePair(Of String, Integer) In method_list_count
                Dim fp As Integer
                fp = CInt(kv.Value)
                If method_count_answer < fp Then
                    method_count_answer = fp
                    std_answer = kv.Key
                End If
            Next
            ' guess and answer start equal; answer may later be replaced by the user's choice in
            ' prompt_cust_search.
            If std_answer <> "" Then
                final_score.guess = std_answer
                final_score.answer = std_answer
                final_score.score = method_list_count(std_answer)
            End If

        End If

        ' Also reached for empty text, where possibility 0 leads straight to the prompt when
        ' prompting is allowed.
        final_score = perform_search(final_score, method_list, prompt)

        Return final_score
    End Function

    ''' <summary>
    ''' Acts on the guess. With possibility of at least 30 and a guess of Customer, Opened By or
    ''' Phone, it looks up rows whose comname, usercode or office_no starts with the search text;
    ''' several rows go to prompt_dt_possible, one row fills the result ids directly, none shows a
    ''' short message. Then, if prompt is True and possibility is below 30, it asks the user for the
    ''' method.
    ''' </summary>
    Public Function perform_search(final_score As search_score, method_list As List(Of String), prompt As Boolean) As search_score
        Dim confident_level As Integer
        confident_level = 30

        ' Any other guess, such as Serial or Receipt, gets no lookup here.
        If final_score.possibility >= confident_level Then
            Select Case final_score.guess
                Case "Customer"
                    Dim dt As DataTable
                    Dim dr As SqlDataReader
                    Dim cmd1 As SqlCommand

                    cmd1 = getCmd()
                    cmd1.Connection.Open()
                    ' The pattern appends % to the parameter, so "Ab" matches every comname
                    ' starting with "Ab".
                    cmd1.CommandText = "select * from customer where comname like @search_text + '%'"
                    cmd1.Parameters.AddWithValue("@search_text", If(final_score.search_text, ""))
                    dr = cmd1.ExecuteReader
                    dt = New DataTable
                    dt.Load(dr)
                    If dt.Rows.Count > 1 Then
                        ' prompt_dt_possible reads p.answer, which ai_cust_search set equal to
                        ' guess, so the Customer layout and fields are used.
                        final_score = prompt_dt_possible(dt, final_score)
                    ElseIf dt.Rows.Count = 1 Then
                        Dim rw As DataRow
                        rw = dt.Rows(0)

                        ' Unlike the grid path, search_text is left as typed when exactly one row
                        ' matches.
                        final_score.result_customeruuid = rw("customeruuid")

                    Else
                        frmTopMsgBox.showMsg("No contact found.", 700)
                    End If
                    cmd1.Connection.Close()
                Case "Opened By"
                    Dim dt As DataTable
                    Dim dr As SqlDataReader
                    Dim cmd1 As SqlCommand

                    cmd1 = getCmd()
                    cmd1.Connection.Open()
                    cmd1.CommandText = "select * from admin where usercode like @search_text + '%'"
                    cmd1.Parameters.AddWithValue("@search_text", If(final_score.search_text, ""))
                    dr = cmd1.ExecuteReader
                    dt = New DataTable
                    dt.Load(dr)
                    If dt.Rows.Count > 1 Then
                        final_score = prompt_dt_possible(dt, final_score)
                    ElseIf dt.Rows.Count = 1 Then
                        Dim rw As DataRow
                        rw = dt.Rows(0)

                        final_score.result_adminid = rw("admin_id")
                        final_score.result_adminuuid = rw("adminuuid")

                    Else
                        frmTopMsgBox.showMsg("No admin found.", 700)
                    End If
                    cmd1.Connection.Close()
                Case "Phone"
                    Dim dt As DataTable
                    Dim dr As SqlDataReader
                    Dim cmd1 As SqlCommand

                    cmd1 = getCmd()
                    cmd1.Connection.Open()
                    cmd1.CommandText = "select * from customer where office_no like @search_text + '%'"
                    cmd1.Parameters.AddWithValue("@search_text", If(final_score.search_text, ""))
                    dr = cmd1.ExecuteReader
                    dt = New DataTable
                    dt.Load(dr)
                    If dt.Rows.Count > 1 Then
                        final_score = prompt_dt_possible(dt, final_score)
                    ElseIf dt.Rows.Count = 1 Then
                        Dim rw As DataRow
                        rw = dt.Rows(0)

                        final_score.result_customeruuid = rw("customeruuid")

                    Else
                        frmTopMsgBox.showMsg("No phone no found.", 700)
                    End If
                    cmd1.Connection.Close()
            End Select
        End If

        ' A confident guess is never shown to the user; for a low-confidence one the user's choice
        ' lands in answer while guess keeps the computed value.
        If prompt Then
            If final_score.possibility < confident_level Then
                final_score = prompt_cust_search(final_score, method_list)
            End If
        End If

        Return final_score
    End Function

    Public Function search(p As search_score)

    End Function
End Class
