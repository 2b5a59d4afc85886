' Lists one company's pet records, each joined to its owning customer, in a DevExpress grid, and
' lets the user add, edit, delete or pick a pet. On load a DataTable named "Pet" is added to the
' shared Welsalix3xDataSet, and it is removed again on close. populatePettoGV fills that table,
' binds the grid to it and then calls layoutPetGV to style the columns. Every add, edit or delete
' reloads the grid afterwards. The pick button copies the selected row into the public fields and
' closes the form.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Drawing
Imports ixlavel
Imports JalveRio.modGlobals

Public Class frmPetList
    ''' <summary>
    ''' Same object that the load handler adds to the dataset, so filling it fills what the grid
    ''' shows.
    ''' </summary>
    Dim petDT As New DataTable
    ''' <summary>
    ''' These four stay empty unless the pick button closed the form; they stay public so they can
    ''' be read after Close.
    ''' </summary>
    Public petuuid As String = ""
    Public petName As String = ""
    Public customeruuid As String = ""
    Public customerName As String = ""
    Private Sub frmPetList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The table must be removed, because the next load adds a table named "Pet" again and a
        ' DataSet rejects duplicate table names.
        If Welsalix3xDataSet.Tables.Contains("Pet") Then
            Welsalix3xDataSet.Tables.Remove("Pet")
        End If
        
    End Sub

    Private Sub frmPetList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        petDT = New DataTable("Pet")
        Welsalix3xDataSet.Tables.Add(petDT)

        populatePettoGV()

    End Sub
    Private Sub layoutPetGV()
        ' Hidden key columns are also kept out of the column chooser so the user cannot bring them
        ' back.
        gvPet.Columns("petuuid").Visible = False
        gvPet.Columns("petuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPet.Columns("name").Caption = "Name"
        gvPet.Columns("name").Width = 200
        gvPet.Columns("name").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("dob").Caption = "Dob"
        gvPet.Columns("dob").Width = 150
        gvPet.Columns("dob").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvPet.Columns("dob").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

        gvPet.Columns("breed").Caption = "Breed"
        gvPet.Columns("breed").Width = 80
        gvPet.Columns("breed").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("type").Caption = "Type"
        gvPet.Columns("type").Width = 80
        gvPet.Columns("type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("gender").Caption = "Gender"
        gvPet.Columns("gender").Width = 80

        gvPet.Columns("remark").Caption = "Remark"
        gvPet.Columns("remark").Width = 200
        gvPet.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("customeruuid").Visible = False
        gvPet.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False

        gvPet.Columns("weight").Caption = "Weight"
        gvPet.Columns("weight").Width = 80
        gvPet.Columns("weight").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("status").Caption = "Status"
        gvPet.Columns("status").Width = 80
        gvPet.Columns("status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("vaccination").Caption = "Vaccination Date"
        gvPet.Columns("vaccination").Width = 150
        gvPet.Columns("vaccination").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvPet.Columns("vaccination").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

        gvPet.Columns("microchip_no").Caption = "Microchip No."
        gvPet.Columns("microchip_no").Width = 80
        gvPet.Columns("microchip_no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvPet.Columns("comname").Caption = "Customer Name"
        gvPet.Columns("comname").Width = 200
        gvPet.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


    End Sub
    ''' <summary>
    ''' Columns are addressed by name here, so this runs only after binding, once the grid has
    ''' columns matching the SELECT aliases.
    ''' </summary>
    Private Sub populatePettoGV()
        Dim sqlstr As String
        Dim sqlyy As String = ""
        ' The company id has each single quote doubled before it is concatenated. Rows with
        ' offline = 3 are excluded, while NULL offline is kept explicitly because "<> 3" alone
        ' drops NULLs. Customer fields are coalesced to '' so pets without a customer give empty
        ' strings, not DBNull.
        sqlstr = "Select p.petuuid,p.name,p.dob,p.breed,p.type,p.gender,p.remark,coalesce(c.customeruuid, '') as customeruuid,p.weight,p.[status],p.vaccination,p.microchip_no,coalesce(c.comname, '') as comname " _
                & " From pet p " _
                & " Left Join customer c on c.customeruuid = p.customeruuid " _
                & " Where p.companyid = '" & Replace(WELSALIX3x.companyid, "'", "''") & "' and (p.offline <> 3 or p.offline is null);"
        sqlstr = tsql_mysql.t_my_select(sqlstr)
        Dim da As SqlClient.SqlDataAdapter = getAdp(sqlstr)

        Try
            ' Clear first so a reload replaces the rows instead of appending to them.
            petDT.Clear()
            da.Fill(petDT)
            gcPet.DataSource = Welsalix3xDataSet.Tables("Pet")
            gcPet.RefreshDataSource()
            Me.gvPet.RefreshData()
            layoutPetGV()


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Editing is gated by the "pet" module check. A focused handle of -1 or lower is not a data
    ''' row, so nothing opens.
    ''' </summary>
    Private Sub gvPet_DoubleClick(sender As Object, e As EventArgs) Handles gvPet.DoubleClick
        If Not SN3x.checkModule("pet", False) Then
            Exit Sub
        End If

        If gvPet.FocusedRowHandle > -1 Then
            frmPetNew.selectedPetuuid = gvPet.GetRowCellValue(gvPet.FocusedRowHandle, "petuuid")
            frmPetNew.ShowDialog()


            ' Reload after the dialog closes so edits made in it show up.
            populatePettoGV()
        End If

    End Sub

    Private Sub gvPet_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvPet.CustomDrawRowIndicator
        ' Shows 1-based row numbers: handle 0 displays "1", handle 4 displays "5".
        If e.RowHandle > -1 Then e.Info.DisplayText = (e.RowHandle + 1).ToString
    End Sub
    Private Sub gvPet_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvPet.CustomDrawCell
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "gender"
                    ' Maps the stored gender codes to labels. For example "c" is shown as "Male
                    ' (Castrated)"; any other value is shown blank.
                    If e.CellValue = "m" Then
                        e.DisplayText = "Male (Intact)"
                    ElseIf e.CellValue = "f" Then
                        e.DisplayText = "Female (Intact)"
                    ElseIf e.CellValue = "c" Then
                        e.DisplayText = "Male (Castrated)"
                    ElseIf e.CellValue = "s" Then
                        e.DisplayText = "Female (Spayed)"
                    Else
                        e.DisplayText = ""
                    End If
                Case "status"
                    ' Only "d" means deceased; every other stored value is shown as "Alive".
                    If e.CellValue = "d" Then
                        e.DisplayText = "Deceased"
                    Else
                        e.DisplayText = "Alive"
                    End If


            End Select
        End If

    End Sub

    Private Sub tsBtnNewPet_Click(sender As Object, e As EventArgs) Handles tsBtnNewPet.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' An empty selectedPetuuid tells frmPetNew to open without an existing pet, unlike the
        ' edit paths, which pass a uuid.
        frmPetNew.selectedPetuuid = ""
        frmPetNew.ShowDialog()
        populatePettoGV()
    End Sub

    Private Sub tsBtnEditPet_Click(sender As Object, e As EventArgs) Handles tsBtnEditPet.Click
        If Not SN3x.checkModule("pet", False) Then
            Exit Sub
        End If

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Only the first selected row is used, even when several are selected.
        If gvPet.GetSelectedRows()(0) > -1 Then
            frmPetNew.selectedPetuuid = gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "petuuid")
            frmPetNew.ShowDialog()
            populatePettoGV()
        End If
    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If gvPet.GetSelectedRows()(0) > -1 Then
            Dim clsP As New clsPets(db_conn, WELSALIX3x)
            ' Only a return of 1 from deletePet counts as success; any other value reports a
            ' failure and the grid is not reloaded.
            If clsP.deletePet(gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "petuuid")) = 1 Then
                MsgBox("Pet successfully deleted")
                populatePettoGV()
            Else
                MsgBox("Pet delete failed")
            End If
        End If
    End Sub

    Private Sub gvPet_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles gvPet.CustomDrawColumnHeader
        ' Forces every inner header element, such as filter and sort glyphs, to be visible, and
        ' recomputes the header layout so they get bounds.
        For Each element As DrawElementInfo In e.Info.InnerElements
            element.Visible = True
            e.Painter.CalcObjectBounds(e.Info)
        Next element
    End Sub


    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' Takes the pet and its customer from the first selected row. Because of the coalesce in
        ' the query, a pet without a customer yields empty strings here.
        petuuid = gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "petuuid")
        petName = gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "name")

        customeruuid = gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "customeruuid")
        customerName = gvPet.GetRowCellValue(gvPet.GetSelectedRows()(0), "comname")

        Me.Close()
    End Sub


 
End Class
