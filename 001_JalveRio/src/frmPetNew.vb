''' <summary>
''' Windows form for creating, editing and deleting one pet record and managing up to ten photos for
''' it. Load picks the mode from selectedPetuuid: when it is empty the form is cleared, and
''' otherwise the record is fetched and pushed into the controls and into a clsPetProperties object
''' shown in pgcPetImg. populatePets reads that same grid object back when saving or updating, so
''' the grid must hold one before any save. After the database call, newly picked photo files are
''' copied into a folder named by the returned id. Upload and download move the stored photos
''' between that folder and a remote service.
''' </summary>
Public Class frmPetNew
    ''' <summary>
    ''' Empty means a new pet. Load, delete, upload and download all branch on this value, and
    ''' saving sets it to the id the database call returns.
    ''' </summary>
    Public selectedPetuuid As String = ""
    ''' <summary>
    ''' Passed unchanged to populateContacttoCbo, both on load and after the contact dialog adds a
    ''' customer.
    ''' </summary>
    Public populatingContact As Boolean = False
    ''' <summary>
    ''' Photo object bound to pgcPetImg. clearAll and populatePetToTextbox each replace it with a
    ''' new instance, and the save, update and transfer handlers read it back through the grid's
    ''' SelectedObject.
    ''' </summary>
    Public petProp As clsPetProperties

    ''' <summary>
    ''' Inserts the record and then copies photos. A non-empty return from save counts as success
    ''' and is used as the pet id that names the photo folder.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSave.Click
        Dim petsObj As New ixlavel.clsPets(db_conn, WELSALIX3x)
        Dim petS As New ixlavel.clsPets.pet_struct
        petS = populatePets()
        ' Photo names enter the record here through populatePets. The files are copied only
        ' afterwards, because the destination folder is named by the id that save returns and that
        ' id is not known before this call for a new pet.
        Dim saved As String = petsObj.save(petS)
        If saved <> "" Then
            MsgBox("Pet saved")
            Dim petPro As New clsPetProperties

            ' Takes the object the grid currently shows, so the New instance created above is
            ' discarded.
            petPro = pgcPetImg.SelectedObject

            ' A slot is copied only when its new path is non-empty and the file still exists.
            ' Slots loaded from the database have an empty new path, so only freshly chosen
            ' pictures move. For example, with generalImgPath C:\img, varCustomerType pet and a
            ' returned id 42, the destination is C:\img\pet\42.
            Try
                If Not petPro.photoNewPath1.ToString = "" And System.IO.File.Exists(petPro.photoNewPath1.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath1.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath2.ToString = "" And System.IO.File.Exists(petPro.photoNewPath2.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath2.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath3.ToString = "" And System.IO.File.Exists(petPro.photoNewPath3.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath3.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath4.ToString = "" And System.IO.File.Exists(petPro.photoNewPath4.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath4.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath5.ToString = "" And System.IO.File.Exists(petPro.photoNewPath5.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath5.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath6.ToString = "" And System.IO.File.Exists(petPro.photoNewPath6.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath6.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath7.ToString = "" And System.IO.File.Exists(petPro.photoNewPath7.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath7.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath8.ToString = "" And System.IO.File.Exists(petPro.photoNewPath8.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath8.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath9.ToString = "" And System.IO.File.Exists(petPro.photoNewPath9.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath9.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If
                If Not petPro.photoNewPath10.ToString = "" And System.IO.File.Exists(petPro.photoNewPath10.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath10.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & saved)
                End If

            Catch ex As Exception

            End Try

            ' Reached whether or not the copies succeeded, because the empty handler above catches
            ' any copy exception. When one copy throws, the remaining slots are not copied, but
            ' the record is already saved at this point.
            selectedPetuuid = saved
            Me.Close()
        Else
            MsgBox("Pet save failed")
        End If
    End Sub

    ''' <summary>
    ''' Builds a pet_struct from the controls and from the photo names in the grid's object. It
    ''' needs pgcPetImg.SelectedObject to hold a clsPetProperties, which is why Load calls clearAll
    ''' before calling this in new mode.
    ''' </summary>
    Private Function populatePets() As ixlavel.clsPets.pet_struct
        Dim petS As New ixlavel.clsPets.pet_struct

        ' Carries the current id, so an update or a reload through populatePetToTextbox keeps it.
        ' It is empty for a new pet.
        petS.petuuid = selectedPetuuid
        petS.name = txtName.Text
        ' With no selection, SelectedValue is Nothing. populatePetToTextbox maps that back to
        ' index -1.
        petS.customeruuid = cboCustomer.SelectedValue
        petS.breed = cboBreed.Text
        petS.type = cboType.Text
        petS.color = cboColor.Text
        petS.dob = dtpDob.Value
        petS.remark = txtRemark.Text

        Dim petPro As New clsPetProperties

        petPro = pgcPetImg.SelectedObject

        ' Only file names are stored in the record. The full path of a newly chosen picture stays
        ' in photoNewPathN and is used after the database call to copy the file.
        petS.photo1 = petPro.photoName1
        petS.photo2 = petPro.photoName2
        petS.photo3 = petPro.photoName3
        petS.photo4 = petPro.photoName4
        petS.photo5 = petPro.photoName5
        petS.photo6 = petPro.photoName6
        petS.photo7 = petPro.photoName7
        petS.photo8 = petPro.photoName8
        petS.photo9 = petPro.photoName9
        petS.photo10 = petPro.photoName10

        petS.weight = txtWeight.Text
        petS.vaccination = dtpVaccination.Value
        petS.microchipno = txtMicrochip.Text
        ' Gender is stored as one letter: m, f, c or s depending on the checked button, and m when
        ' none is checked. For example, rbFemaleS checked gives s. populatePetToTextbox reverses
        ' the same mapping.
        If rbMale.Checked = True Then
            petS.gender = "m"
        ElseIf rbFemale.Checked = True Then
            petS.gender = "f"
        ElseIf rbMaleC.Checked = True Then
            petS.gender = "c"
        ElseIf rbFemaleS.Checked = True Then
            petS.gender = "s"
        Else
            petS.gender = "m"
        End If
        ' Status is d when rbDeceased is checked and a in every other case, including when neither
        ' button is checked.
        If rbDeceased.Checked = True Then
            petS.status = "d"
        Else
            petS.status = "a"
        End If

        Return petS
    End Function
    ''' <summary>
    ''' Same flow as saving, but it writes over the record for selectedPetuuid. A non-empty return
    ''' from update counts as success, and that string names the photo folder.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        Dim petsObj As New ixlavel.clsPets(db_conn, WELSALIX3x)
        Dim petS As New ixlavel.clsPets.pet_struct

        petS = populatePets()

        Dim updated As String = petsObj.update(selectedPetuuid, petS)
        If updated <> "" Then
            MsgBox("Pet updated")

            ' Photos are copied only after the update succeeds. On failure nothing is copied and
            ' the form stays open with its entries.
            Dim petPro As New clsPetProperties

            petPro = pgcPetImg.SelectedObject

            ' Same per-slot rule as saving: only non-empty new paths that point to existing files
            ' are copied into the folder named by the update result.
            Try
                If Not petPro.photoNewPath1.ToString = "" And System.IO.File.Exists(petPro.photoNewPath1.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath1.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath2.ToString = "" And System.IO.File.Exists(petPro.photoNewPath2.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath2.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath3.ToString = "" And System.IO.File.Exists(petPro.photoNewPath3.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath3.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath4.ToString = "" And System.IO.File.Exists(petPro.photoNewPath4.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath4.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath5.ToString = "" And System.IO.File.Exists(petPro.photoNewPath5.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath5.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath6.ToString = "" And System.IO.File.Exists(petPro.photoNewPath6.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath6.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath7.ToString = "" And System.IO.File.Exists(petPro.photoNewPath7.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath7.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath8.ToString = "" And System.IO.File.Exists(petPro.photoNewPath8.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath8.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath9.ToString = "" And System.IO.File.Exists(petPro.photoNewPath9.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath9.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If
                If Not petPro.photoNewPath10.ToString = "" And System.IO.File.Exists(petPro.photoNewPath10.ToString) = True Then
                    inventory3x_cls.copyPhotoToPOS(petPro.photoNewPath10.ToString, 0, generalImgPath & "\" & WELSALIXAdmin3x.varCustomerType & "\" & updated)
                End If

            Catch ex As Exception

            End Try

            Me.Close()
        Else
            MsgBox("Pet update failed")
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry controls and installs a fresh photo object whose ten slots all have empty
    ''' names and new paths and show the noPhoto resource.
    ''' </summary>
    Private Sub clearAll()
        Me.txtName.Text = ""
        ' Index -1 leaves each of these combo boxes with no selection.
        Me.cboCustomer.SelectedIndex = -1
        Me.cboBreed.SelectedIndex = -1
        Me.cboType.SelectedIndex = -1
        ' Male is the default gender, matching the fallback in populatePets.
        Me.rbMale.Checked = True
        Me.txtRemark.Text = ""

        ' The object is bound to the grid before its fields are set, so the Refresh at the end is
        ' what makes the grid show the cleared values.
        petProp = New clsPetProperties
        pgcPetImg.SelectedObject = petProp

        petProp.petuuid = ""
        petProp.petFolder = ""
        ' An empty name keeps the slot out of the record. An empty new path keeps it out of the
        ' copy step after save.
        petProp.photoName1 = ""
        petProp.photoNewPath1 = ""
        petProp.photo1 = My.Resources.noPhoto
        petProp.photoName2 = ""
        petProp.photoNewPath2 = ""
        petProp.photo2 = My.Resources.noPhoto
        petProp.photoName3 = ""
        petProp.photoNewPath3 = ""
        petProp.photo3 = My.Resources.noPhoto
        petProp.photoName4 = ""
        petProp.photoNewPath4 = ""
        petProp.photo4 = My.Resources.noPhoto
        petProp.photoName5 = ""
        petProp.photoNewPath5 = ""
        petProp.photo5 = My.Resources.noPhoto
        petProp.photoName6 = ""
        petProp.photoNewPath6 = ""
        petProp.photo6 = My.Resources.noPhoto
        petProp.photoName7 = ""
        petProp.photoNewPath7 = ""
        petProp.photo7 = My.Resources.noPhoto
        petProp.photoName8 = ""
        petProp.photoNewPath8 = ""
        petProp.photo8 = My.Resources.noPhoto
        petProp.photoName9 = ""
        petProp.photoNewPath9 = ""
        petProp.photo9 = My.Resources.noPhoto
        petProp.photoName10 = ""
        petProp.photoNewPath10 = ""
        petProp.photo10 = My.Resources.noPhoto
        ' Refresh and layout run once, after all ten slots are set.
        pgcPetImg.Refresh()
        petProp.layout(pgcPetImg)

    End Sub
    Private Sub frmPetNew_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing the id on close means the next opening starts as a new pet unless the caller
        ' sets selectedPetuuid again before showing the form.
        selectedPetuuid = ""
    End Sub

    Private Sub frmPetNew_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' TopMost follows the shared setting held in WELSALIXAdmin3x.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The customer list is filled before any record is shown, so setting SelectedValue can
        ' match the stored customer id.
        pos_cls.populateContacttoCbo(populatingContact, cboCustomer)

        ' Edit mode: fetch the record, fill the breed, type and colour lists, then show the
        ' record.
        If selectedPetuuid <> "" Then
            Dim pet As New ixlavel.clsPets.pet_struct
            Dim pets As New ixlavel.clsPets(db_conn, WELSALIX3x)
            pet = pets.getPet(selectedPetuuid)

            ' The lists are filled before populatePetToTextbox, so the text it assigns can match
            ' an existing entry.
            pets.populatePetBreedCbo(cboBreed)
            pets.populatePetTypeCbo(cboType)
            pets.populatePetColorCbo(cboColor)

            populatePetToTextbox(pet)
        Else
            ' New mode: clearAll installs the photo object first, because populatePets reads it
            ' from the grid.
            clearAll()

            'Entry Properties
            Dim petS As New ixlavel.clsPets.pet_struct
            ' Round trip through a pet_struct built from the cleared controls, so the same display
            ' routine as in edit mode sets the remaining controls and rebuilds the photo grid.
            petS = populatePets()
            populatePetToTextbox(petS)

        End If

    End Sub

    ''' <summary>
    ''' Deletes only after a Yes answer and only when a pet id is set. Nothing happens for a pet
    ''' that was never saved.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnDelete.Click
        Dim NWmsgboxResults As MsgBoxResult
        NWmsgboxResults = MsgBox("Are you sure to delete this Pet?", MsgBoxStyle.YesNo, "Delete Pet")
        If (NWmsgboxResults = vbYes) Then
            If selectedPetuuid <> "" Then
                Dim pets As New ixlavel.clsPets(db_conn, WELSALIX3x)
                Dim intReturn As Integer
                intReturn = pets.deletePet(selectedPetuuid)
                ' deletePet must return exactly 1 to count as success. Any other value, such as 0,
                ' shows the failure message.
                If intReturn = 1 Then
                    MsgBox("Pet successfully deleted")
                    ' After a successful delete the form stays open with cleared controls.
                    clearAll()
                Else
                    MsgBox("Pet delete failed")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes a pet_struct into the controls and rebuilds the photo object from files in the pet's
    ''' folder under generalImgPath and the customer type.
    ''' </summary>
    Private Sub populatePetToTextbox(p As ixlavel.clsPets.pet_struct)
        Dim cls As New clsVehicle

        Me.txtName.Text = p.name
        ' A missing customer id leaves the combo unselected instead of assigning Nothing to
        ' SelectedValue.
        If p.customeruuid Is Nothing Then
            Me.cboCustomer.SelectedIndex = -1
        Else
            Me.cboCustomer.SelectedValue = p.customeruuid
        End If
        Me.cboBreed.Text = p.breed
        Me.cboType.Text = p.type
        Me.cboColor.Text = p.color
        Me.dtpDob.Value = p.dob
        Me.txtRemark.Text = p.remark
        Me.txtWeight.Text = p.weight
        Me.txtMicrochip.Text = p.microchipno
        ' Assigning a date outside the picker's allowed range throws. The catch then sets the
        ' fixed fallback date from the code instead, so loading continues.
        Try
            Me.dtpVaccination.Value = p.vaccination
        Catch ex As Exception
            Me.dtpVaccination.Value = CDate("1900-01-01 00:00:00")
        End Try
        ' Reverse of the gender mapping in populatePets. Any unknown or empty letter shows as
        ' male.
        If p.gender = "m" Then
            Me.rbMale.Checked = True
        ElseIf p.gender = "f" Then
            Me.rbFemale.Checked = True
        ElseIf p.gender = "c" Then
            Me.rbMaleC.Checked = True
        ElseIf p.gender = "s" Then
            Me.rbFemaleS.Checked = True
        Else
            Me.rbMale.Checked = True
        End If
        ' Any status other than d, including an empty one, shows as alive.
        If p.status = "d" Then
            Me.rbDeceased.Checked = True
        Else
            Me.rbAlive.Checked = True
        End If

        Dim custFolder As String = WELSALIXAdmin3x.varCustomerType

        ' A new object is bound to the grid on every call, so nothing from the previously shown
        ' pet carries over.
        petProp = New clsPetProperties
        pgcPetImg.SelectedObject = petProp

        petProp.petuuid = p.petuuid
        petProp.petFolder = custFolder

        ' For example, generalImgPath C:\img, customer type pet and id 42 give C:\img\pet\42, and
        ' a photo1 of a.jpg is read from C:\img\pet\42\a.jpg.
        Dim petuuidPath As String = (generalImgPath & "\" & custFolder & "\" & p.petuuid)
        ' The stored name is kept even when the file is missing. That way the name still goes back
        ' to the database on save and the download handler can fetch it. Only the picture falls
        ' back to noPhoto.
        If Not p.photo1 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo1) Then
            petProp.photoName1 = p.photo1
            ' The bytes are read into a MemoryStream instead of opening the file directly. This
            ' keeps the file unlocked, so a later copy or download can overwrite it while the
            ' image is on screen.
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo1)))
            petProp.photo1 = Pic
        Else
            petProp.photoName1 = p.photo1
            petProp.photo1 = My.Resources.noPhoto
        End If
        ' An empty new path marks the slot as unchanged, so save and update do not copy it again.
        petProp.photoNewPath1 = ""

        ' Slots two to ten follow the same rule as slot one: load the picture when the named file
        ' exists, otherwise keep the name and show noPhoto.
        If Not p.photo2 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo2) Then
            petProp.photoName2 = p.photo2
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo2)))
            petProp.photo2 = Pic
        Else
            petProp.photoName2 = p.photo2
            petProp.photo2 = My.Resources.noPhoto
        End If
        petProp.photoNewPath2 = ""

        If Not p.photo3 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo3) Then
            petProp.photoName3 = p.photo3
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo3)))
            petProp.photo3 = Pic
        Else
            petProp.photoName3 = p.photo3
            petProp.photo3 = My.Resources.noPhoto
        End If
        petProp.photoNewPath3 = ""

        If Not p.photo4 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo4) Then
            petProp.photoName4 = p.photo4
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo4)))
            petProp.photo4 = Pic
        Else
            petProp.photoName4 = p.photo4
            petProp.photo4 = My.Resources.noPhoto
        End If
        petProp.photoNewPath4 = ""

        If Not p.photo5 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo5) Then
            petProp.photoName5 = p.photo5
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo5)))
            petProp.photo5 = Pic
        Else
            petProp.photoName5 = p.photo5
            petProp.photo5 = My.Resources.noPhoto
        End If
        petProp.photoNewPath5 = ""

        If Not p.photo6 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo6) Then
            petProp.photoName6 = p.photo6
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo6)))
            petProp.photo6 = Pic
        Else
            petProp.photoName6 = p.photo6
            petProp.photo6 = My.Resources.noPhoto
        End If
        petProp.photoNewPath6 = ""

        If Not p.photo7 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo7) Then
            petProp.photoName7 = p.photo7
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo7)))
            petProp.photo7 = Pic
        Else
            petProp.photoName7 = p.photo7
            petProp.photo7 = My.Resources.noPhoto
        End If
        petProp.photoNewPath7 = ""

        If Not p.photo8 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo8) Then
            petProp.photoName8 = p.photo8
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo8)))
            petProp.photo8 = Pic
        Else
            petProp.photoName8 = p.photo8
            petProp.photo8 = My.Resources.noPhoto
        End If
        petProp.photoNewPath8 = ""

        If Not p.photo9 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo9) Then
            petProp.photoName9 = p.photo9
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo9)))
            petProp.photo9 = Pic
        Else
            petProp.photoName9 = p.photo9
            petProp.photo9 = My.Resources.noPhoto
        End If
        petProp.photoNewPath9 = ""

        If Not p.photo10 = "" And System.IO.File.Exists(petuuidPath & "\" & p.photo10) Then
            petProp.photoName10 = p.photo10
            Dim Pic As System.Drawing.Image = _
            System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(petuuidPath & "\" & p.photo10)))
            petProp.photo10 = Pic
        Else
            petProp.photoName10 = p.photo10
            petProp.photo10 = My.Resources.noPhoto
        End If
        petProp.photoNewPath10 = ""
        pgcPetImg.Refresh()
        petProp.layout(pgcPetImg)
    End Sub

    ''' <summary>
    ''' Sends each photo whose stored name resolves to an existing file in the pet folder to the
    ''' remote upload endpoint, one request per photo. Nothing is sent for an unsaved pet or when
    ''' checkInternet reports no connection.
    ''' </summary>
    Private Sub tsBtnUploadImg_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnUploadImg.Click
        If selectedPetuuid <> "" Then
            If checkInternet() Then

                Dim custType As String = WELSALIXAdmin3x.varCustomerType
                ' The folder is named by selectedPetuuid, so pictures that were chosen but not yet
                ' saved, and therefore not copied into it, are not sent.
                Dim petuuidPath As String = (generalImgPath & "\" & custType & "\" & selectedPetuuid)
                Dim petProp As New clsPetProperties
                petProp = pgcPetImg.SelectedObject

                ' An empty name yields the folder path with a trailing backslash. That is not a
                ' file, so File.Exists is false and empty slots are skipped.
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName1) Then
                    ' The request address is built from varWELSALIXLink with the pet id and
                    ' varAPIKey as query values. The local file path is passed to SubmitFile
                    ' separately.
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName1)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName2) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName2)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName3) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName3)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName4) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName4)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName5) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName5)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName6) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName6)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName7) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName7)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName8) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName8)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName9) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName9)
                End If
                If System.IO.File.Exists(petuuidPath & "\" & petProp.photoName10) Then
                    WELSALIX3x.SubmitFile((WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey), petuuidPath & "\" & petProp.photoName10)
                End If

                ' Shown once, after all ten slots have been processed.
                MsgBox("Image Uploaded")
            Else
                MsgBox("No Internet Connection")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fetches each named photo from the remote service into the pet folder and shows it in its
    ''' slot. It runs only for a saved pet with a connection.
    ''' </summary>
    Private Sub tsBtnDownloadImg_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnDownloadImg.Click
        If selectedPetuuid <> "" Then
            If checkInternet() Then

                Dim custType As String = WELSALIXAdmin3x.varCustomerType
                Dim petuuidPath As String = generalImgPath & "\" & custType & "\" & selectedPetuuid

                ' Assigns the grid's object to the petProp field, so the pictures loaded below
                ' update the same object the grid shows.
                petProp = pgcPetImg.SelectedObject

                Dim path As String

                ' Only slots with a stored name are requested. The name is sent as the pic query
                ' value and is also used as the local file name under petuuidPath.
                If Not petProp.photoName1 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName1, petProp.photoName1, petuuidPath, True)
                    ' The image is read from the path that download_file returns, through a
                    ' MemoryStream so the file is not left locked.
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo1 = Pic
                End If

                ' Slots two to ten repeat the same request-and-load step with their own names.
                If Not petProp.photoName2 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName2, petProp.photoName2, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo2 = Pic
                End If

                If Not petProp.photoName3 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName3, petProp.photoName3, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo3 = Pic
                End If

                If Not petProp.photoName4 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName4, petProp.photoName4, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo4 = Pic
                End If

                If Not petProp.photoName5 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName5, petProp.photoName5, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo5 = Pic
                End If

                If Not petProp.photoName6 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName6, petProp.photoName6, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo6 = Pic
                End If

                If Not petProp.photoName7 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName7, petProp.photoName7, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo7 = Pic
                End If

                If Not petProp.photoName8 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName8, petProp.photoName8, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo8 = Pic
                End If

                If Not petProp.photoName9 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName9, petProp.photoName9, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo9 = Pic
                End If

                If Not petProp.photoName10 = "" Then
                    path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_pet.php?petuuid=" & selectedPetuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petProp.photoName10, petProp.photoName10, petuuidPath, True)
                    Dim Pic As System.Drawing.Image = _
                    System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path)))
                    petProp.photo10 = Pic
                End If

                ' One refresh after all slots, so the grid redraws with the downloaded pictures.
                pgcPetImg.Refresh()
                petProp.layout(pgcPetImg)
            Else
                MsgBox("No Internet Connection")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the age label on every change of birth date. This includes the change made by
    ''' populatePetToTextbox when a record is loaded.
    ''' </summary>
    Private Sub dtpDob_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtpDob.ValueChanged
        Dim [function] As New ixlavel.contact_functions
        Dim age As String
        ' getAge receives only the picker's date and returns the text shown in lblAge.
        age = [function].getAge(dtpDob.Value)
        lblAge.Text = age
    End Sub
    ''' <summary>
    ''' Opens the customer search dialog, passing the current customer when one is chosen, then
    ''' takes back whatever customer the dialog holds.
    ''' </summary>
    Private Sub btnContacts_Click(sender As System.Object, e As System.EventArgs) Handles btnContacts.Click
        ' Only an index above 0 is passed to the dialog. For the first list entry or no selection,
        ' the dialog's fields are not set here.
        If cboCustomer.SelectedIndex > 0 Then
            frmSearchCustomer3x.customeruuid = cboCustomer.SelectedValue
            frmSearchCustomer3x.customername = cboCustomer.Text
        End If

        frmSearchCustomer3x.ShowDialog()

        ' When a new customer was created in the dialog, the list is reloaded so the new id can be
        ' selected, and the flag is reset for the next use.
        If frmSearchCustomer3x.newClicked = True Then
            pos_cls.populateContacttoCbo(populatingContact, cboCustomer)
            frmSearchCustomer3x.newClicked = False
        End If

        ' Selects by id first, then overwrites the shown text with the dialog's customer name.
        cboCustomer.SelectedValue = frmSearchCustomer3x.customeruuid
        cboCustomer.Text = frmSearchCustomer3x.customername
    End Sub
End Class
