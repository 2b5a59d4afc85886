''' <summary>
''' A form that records a customer's race, sex, age group, education and transport choices for a
''' sales document. It keeps them as text fields on the form returned by getPOSfrm and stores them
''' in the doc_pim table. A field is matched to a radio button by the button's Text, so the shown
''' caption is also the stored value. Shown clears the buttons and checks those matching the fields,
''' and Save copies the checked captions back and closes. savePIM inserts a row for a document id
''' and then clears both the buttons and the fields, while loadPIMWithReceipt reads a stored row
''' back into the fields so the next Shown displays it.
''' </summary>
Public Class frmdocPIM3x

    ''' <summary>
    ''' Clearing first means that a group whose field is empty, or matches no caption in that group,
    ''' shows nothing checked instead of a check left from an earlier showing.
    ''' </summary>
    Private Sub frmdocPIM_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        clearAllRadio()
        If getPOSfrm().pimRace = rdoRaceBangldesh.Text Then
            rdoRaceBangldesh.Checked = True
        ElseIf getPOSfrm().pimRace = rdoRaceChinese.Text Then
            rdoRaceChinese.Checked = True
        ElseIf getPOSfrm().pimRace = rdoRaceForeign.Text Then
            rdoRaceForeign.Checked = True
        ElseIf getPOSfrm().pimRace = rdoRaceMalay.Text Then
            rdoRaceMalay.Checked = True
        ElseIf getPOSfrm().pimRace = rdoRaceNepal.Text Then
            rdoRaceNepal.Checked = True
        ElseIf getPOSfrm().pimRace = rdoRaceIndian.Text Then
            rdoRaceIndian.Checked = True
        End If

        If getPOSfrm().pimSex = rdoSexFemale.Text Then
            rdoSexFemale.Checked = True
        ElseIf getPOSfrm().pimSex = rdoSexMale.Text Then
            rdoSexMale.Checked = True
        End If

        If getPOSfrm().pimAge = rdoAge1to15.Text Then
            rdoAge1to15.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge15to25.Text Then
            rdoAge15to25.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge25to30.Text Then
            rdoAge25to30.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge30to40.Text Then
            rdoAge30to40.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge40to50.Text Then
            rdoAge40to50.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge50to60.Text Then
            rdoAge50to60.Checked = True
        ElseIf getPOSfrm().pimAge = rdoAge60to80.Text Then
            rdoAge60to80.Checked = True
        End If

        If getPOSfrm().pimEducation = rdoEduNone.Text Then
            rdoEduNone.Checked = True
        ElseIf getPOSfrm().pimEducation = rdoEduPrimary.Text Then
            rdoEduPrimary.Checked = True
        ElseIf getPOSfrm().pimEducation = rdoEduSecondary.Text Then
            rdoEduSecondary.Checked = True
        ElseIf getPOSfrm().pimEducation = rdoEduCollege.Text Then
            rdoEduCollege.Checked = True
        ElseIf getPOSfrm().pimEducation = rdoEduUniversity.Text Then
            rdoEduUniversity.Checked = True
        ElseIf getPOSfrm().pimEducation = rdoEduPostGraduate.Text Then
            rdoEduPostGraduate.Checked = True
        End If

        If getPOSfrm().pimTransport = rdoTransWalk.Text Then
            rdoTransWalk.Checked = True
        ElseIf getPOSfrm().pimTransport = rdoTransBicycle.Text Then
            rdoTransBicycle.Checked = True
        ElseIf getPOSfrm().pimTransport = rdoTransMotorcycle.Text Then
            rdoTransMotorcycle.Checked = True
        ElseIf getPOSfrm().pimTransport = rdoTransOther.Text Then
            rdoTransOther.Checked = True
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        clearAllRadio()
    End Sub

    ''' <summary>
    ''' While expired is True nothing is copied and the form stays open. In each group the first
    ''' checked button in the listed order sets the field. If no button in a group is checked, its
    ''' field keeps its previous value: after Reset then Save with nothing checked, all five fields
    ''' still hold what they had before.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If rdoRaceBangldesh.Checked = True Then
            getPOSfrm().pimRace = rdoRaceBangldesh.Text
        ElseIf rdoRaceChinese.Checked = True Then
            getPOSfrm().pimRace = rdoRaceChinese.Text
        ElseIf rdoRaceForeign.Checked = True Then
            getPOSfrm().pimRace = rdoRaceForeign.Text
        ElseIf rdoRaceMalay.Checked = True Then
            getPOSfrm().pimRace = rdoRaceMalay.Text
        ElseIf rdoRaceNepal.Checked = True Then
            getPOSfrm().pimRace = rdoRaceNepal.Text
        ElseIf rdoRaceIndian.Checked = True Then
            getPOSfrm().pimRace = rdoRaceIndian.Text
        End If

        If rdoSexFemale.Checked = True Then
            getPOSfrm().pimSex = rdoSexFemale.Text
        ElseIf rdoSexMale.Checked = True Then
            getPOSfrm().pimSex = rdoSexMale.Text
        End If

        If rdoAge1to15.Checked = True Then
            getPOSfrm().pimAge = rdoAge1to15.Text
        ElseIf rdoAge15to25.Checked = True Then
            getPOSfrm().pimAge = rdoAge15to25.Text
        ElseIf rdoAge25to30.Checked = True Then
            getPOSfrm().pimAge = rdoAge25to30.Text
        ElseIf rdoAge30to40.Checked = True Then
            getPOSfrm().pimAge = rdoAge30to40.Text
        ElseIf rdoAge40to50.Checked = True Then
            getPOSfrm().pimAge = rdoAge40to50.Text
        ElseIf rdoAge50to60.Checked = True Then
            getPOSfrm().pimAge = rdoAge50to60.Text
        ElseIf rdoAge60to80.Checked = True Then
            getPOSfrm().pimAge = rdoAge60to80.Text
        End If

        If rdoEduNone.Checked = True Then
            getPOSfrm().pimEducation = rdoEduNone.Text
        ElseIf rdoEduPrimary.Checked = True Then
            getPOSfrm().pimEducation = rdoEduPrimary.Text
        ElseIf rdoEduSecondary.Checked = True Then
            getPOSfrm().pimEducation = rdoEduSecondary.Text
        ElseIf rdoEduCollege.Checked = True Then
            getPOSfrm().pimEducation = rdoEduCollege.Text
        ElseIf rdoEduUniversity.Checked = True Then
            getPOSfrm().pimEducation = rdoEduUniversity.Text
        ElseIf rdoEduPostGraduate.Checked = True Then
            getPOSfrm().pimEducation = rdoEduPostGraduate.Text
        End If

        If rdoTransWalk.Checked = True Then
            getPOSfrm().pimTransport = rdoTransWalk.Text
        ElseIf rdoTransBicycle.Checked = True Then
            getPOSfrm().pimTransport = rdoTransBicycle.Text
        ElseIf rdoTransMotorcycle.Checked = True Then
            getPOSfrm().pimTransport = rdoTransMotorcycle.Text
        ElseIf rdoTransOther.Checked = True Then
            getPOSfrm().pimTransport = rdoTransOther.Text
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Unchecks every button in all five groups without touching the stored fields. It is used by
    ''' Shown before the buttons are set, by Reset, and after a save.
    ''' </summary>
    Private Sub clearAllRadio()
        rdoRaceBangldesh.Checked = False
        rdoRaceChinese.Checked = False
        rdoRaceForeign.Checked = False
        rdoRaceIndian.Checked = False
        rdoRaceMalay.Checked = False
        rdoRaceNepal.Checked = False

        rdoSexFemale.Checked = False
        rdoSexMale.Checked = False

        rdoAge1to15.Checked = False
        rdoAge15to25.Checked = False
        rdoAge25to30.Checked = False
        rdoAge30to40.Checked = False
        rdoAge40to50.Checked = False
        rdoAge50to60.Checked = False
        rdoAge60to80.Checked = False

        rdoEduNone.Checked = False
        rdoEduPrimary.Checked = False
        rdoEduSecondary.Checked = False
        rdoEduCollege.Checked = False
        rdoEduUniversity.Checked = False
        rdoEduPostGraduate.Checked = False

        rdoTransWalk.Checked = False
        rdoTransBicycle.Checked = False
        rdoTransMotorcycle.Checked = False
        rdoTransOther.Checked = False

    End Sub

    ''' <summary>
    ''' Returns without touching the database when all five fields are empty. Otherwise it looks up
    ''' an existing pim id for the company and document and inserts a new row only when none is
    ''' found. On that path it always closes the connection and clears the buttons and fields
    ''' afterwards, so the next document starts blank.
    ''' </summary>
    Public Sub savePIM(posuuid As String)
        If getPOSfrm().pimRace = "" And getPOSfrm().pimSex = "" And getPOSfrm().pimAge = "" And getPOSfrm().pimEducation = "" And getPOSfrm().pimTransport = "" Then 'do nothing
        Else
            ' Stays empty when the contact box has no text, so the row is then stored with an
            ' empty customer id.
            Dim custuuid As String = ""

            If getPOSfrm().leContacts.Text = "" Then 'Do nothing
            Else
                If getPOSfrm().leContacts.Text = "" Then 'bypass , so that it wont crash
                Else
                    custuuid = frmPOS25x.leContacts.EditValue
                End If

            End If


            Dim CMD = getCmd()
            
            CMD.Connection.Open()
            Dim pimuuid As String
            Dim SQL As String
            ' COALESCE turns a null pimuuid into an empty string, so a row with a null id is
            ' treated the same as no row.
            CMD.CommandText = "select COALESCE(pimuuid,'') from doc_pim where companyid = @companyid and doc_uuid=@docuuid;"
            CMD.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            CMD.Parameters.AddWithValue("@docuuid", If(posuuid, ""))
            pimuuid = ""
            pimuuid = CMD.ExecuteScalar

            ' When no row matches, ExecuteScalar gives Nothing. VB compares Nothing as equal to
            ' "", so both the no-row case and an empty id reach the insert.
            If pimuuid = "" Then
                pimuuid = System.Guid.NewGuid.ToString
                SQL = ""
                ' The age-group column is bracketed because its name contains a hyphen. The
                ' offline column is always written as the literal '1'.
                SQL = "insert into doc_pim(pimuuid, companyid, custuuid, doc_uuid, race, sex, [age-group], education, transport, offline) values(" &
                    "@pimuuid, @companyid, @custuuid, @docuuid, @race, @sex, @agegroup, @education, @transport, '1');"
                CMD.CommandText = SQL
                ' @companyid and @docuuid were added for the lookup and are still on CMD, so the
                ' insert reuses them and only the remaining parameters are added here.
                CMD.Parameters.AddWithValue("@pimuuid", pimuuid)
                CMD.Parameters.AddWithValue("@custuuid", If(custuuid, ""))
                CMD.Parameters.AddWithValue("@race", If(getPOSfrm().pimRace, ""))
                CMD.Parameters.AddWithValue("@sex", If(getPOSfrm().pimSex, ""))
                CMD.Parameters.AddWithValue("@agegroup", If(getPOSfrm().pimAge, ""))
                CMD.Parameters.AddWithValue("@education", If(getPOSfrm().pimEducation, ""))
                CMD.Parameters.AddWithValue("@transport", If(getPOSfrm().pimTransport, ""))

                ' A failed insert only shows the exception message. Execution then continues to
                ' close the connection and clear the values, so the entered choices are not kept
                ' for a retry.
                Try
                    CMD.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End If

            CMD.Connection.Close()
            clearAllRadio()
            clearPIMSavedValues()
        End If


    End Sub

    ''' <summary>
    ''' Empties all five fields, which also makes a later savePIM skip the database until new
    ''' choices are saved.
    ''' </summary>
    Public Sub clearPIMSavedValues()
        getPOSfrm().pimRace = ""
        getPOSfrm().pimSex = ""
        getPOSfrm().pimAge = ""
        getPOSfrm().pimEducation = ""
        getPOSfrm().pimTransport = ""
    End Sub

    ''' <summary>
    ''' Each matching row overwrites all five fields. With several rows the last one read wins, and
    ''' with no row the fields keep their current values. Call it before showing the form so Shown
    ''' can check the stored choices.
    ''' </summary>
    Public Sub loadPIMWithReceipt(posuuid As String)
        Dim CMD = getCmd()

        CMD.Connection.Open()
        Dim dtr As SqlClient.SqlDataReader
        CMD.CommandText = "select * from doc_pim where companyid = @companyid and doc_uuid=@docuuid;"
        CMD.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        CMD.Parameters.AddWithValue("@docuuid", If(posuuid, ""))
        dtr = CMD.ExecuteReader

        While dtr.Read
            ' An exception while reading a row is swallowed, so that row is skipped and the loop
            ' moves to the next.
            Try
                ' A row whose doc_uuid reads as empty is skipped and leaves the fields unchanged.
                If dtr.Item("doc_uuid").ToString = "" Then
                Else
                    getPOSfrm().pimRace = dtr.Item("race").ToString
                    getPOSfrm().pimSex = dtr.Item("sex").ToString
                    getPOSfrm().pimAge = dtr.Item("age-group").ToString
                    getPOSfrm().pimEducation = dtr.Item("education").ToString
                    getPOSfrm().pimTransport = dtr.Item("transport").ToString
                End If
            Catch ex As Exception
            End Try

        End While
        CMD.Connection.Close()

    End Sub


    ''' <summary>
    ''' The form's TopMost is copied from WELSALIXAdmin3x.varTopMost each time it loads.
    ''' </summary>
    Private Sub frmdocPIM3x_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
