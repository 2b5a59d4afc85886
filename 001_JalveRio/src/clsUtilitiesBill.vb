' Saves and soft-deletes utility bill entries in utilities_entry and soft-deletes the ledger rows
' tied to them. Rows are never removed. The offline column marks their state: 1 after insert, 2
' after update and 3 after delete. saveUt treats an empty utuuid as a new entry and anything else
' as an update. After an update it calls deleteUtDtl, so the generalledger and
' generalledger_taxdtl rows keyed to that entry are marked deleted. Every value is passed as a
' parameter, with null strings sent as empty strings and numbers and dates sent as text.
Imports System.Data.SqlClient
Public Class clsUtilitiesBill
    ''' <summary>
    ''' In-memory form of one utilities_entry row. The earlier string fields start as "", but the
    ''' payment fields and imagepath start as Nothing, which is why saveUt wraps them in If(...,
    ''' "").
    ''' </summary>
    Public Class util
        Public gluuid As String = ""
        Public utid As Integer
        Public utuuid As String = ""
        Public companyid As Integer
        Public branchuuid As String = ""
        Public utiltype As String = ""
        Public glaccuuid As String = ""
        Public GLacc As String = ""

        Public refno As String = ""
        Public refuuid As String = ""
        Public reftype As String = ""

        Public refdate As Date
        Public uttype_uuid As String = ""
        Public description As String = ""
        Public totalamount As Double
        Public tax_rate As Double
        Public tax_type As String = ""
        Public insertby As Integer
        Public inserton As Date
        Public updateby As Integer
        Public updateon As Date
        Public parent_utuuid As String = ""
        Public parent_utno As String = ""

        Public offline As Integer
        Public datedelete As Date
        Public paymentStatus As String
        Public paymentRemark As String
        Public paymentGLacc As String
        Public paymentglaccuuid As String
        Public imagepath As String
        Public paymentDate As Date


    End Class
    ''' <summary>
    ''' Returns the same util object it was given. On insert its utuuid is filled with the new key,
    ''' so saving it again takes the update path.
    ''' </summary>
    Public Function saveUt(ut As util) As util
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A new Guid is assigned to ut before the insert runs, so the row's key and the returned
        ' object's key are the same value.
        If ut.utuuid = "" Then
            ut.utuuid = Guid.NewGuid.ToString
            cmd.CommandText = "INSERT INTO utilities_entry(utuuid, companyid, branchuuid, glaccuuid, GLacc, utiltype, refno, refuuid, reftype," _
            & "refdate, uttype_uuid, description, totalamount, tax_rate, tax_type, insertby, inserton, updateon, parent_utuuid, parent_utno, offline, paymentStatus, paymentRemark, paymentGLacc, paymentglaccuuid, imagepath, payment_date)" _
            & " VALUES (@utuuid, @companyid, @branchuuid, @glaccuuid, @GLacc, @utiltype, @refno, @refuuid, @reftype, " _
            & "@refdate, @uttype_uuid, @description, @totalamount, @tax_rate, @tax_type, @insertby, @inserton, @updateon, " _
            & "@parent_utuuid, @parent_utno, 1" _
            & ", @paymentStatus, @paymentRemark, @paymentGLacc, @paymentglaccuuid, @imagepath, @payment_date)"
            cmd.Parameters.AddWithValue("@utuuid", ut.utuuid)
            ' Company and branch come from WELSALIX3x rather than ut, so ut.companyid and
            ' ut.branchuuid are not written.
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
            cmd.Parameters.AddWithValue("@glaccuuid", If(ut.glaccuuid, ""))
            cmd.Parameters.AddWithValue("@GLacc", If(ut.GLacc, ""))
            cmd.Parameters.AddWithValue("@utiltype", If(ut.utiltype, ""))
            cmd.Parameters.AddWithValue("@refno", If(ut.refno, ""))
            cmd.Parameters.AddWithValue("@refuuid", If(ut.refuuid, ""))
            cmd.Parameters.AddWithValue("@reftype", If(ut.reftype, ""))
            cmd.Parameters.AddWithValue("@refdate", ut.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@uttype_uuid", If(ut.uttype_uuid, ""))
            cmd.Parameters.AddWithValue("@description", If(ut.description, ""))
            cmd.Parameters.AddWithValue("@totalamount", ut.totalamount.ToString)
            cmd.Parameters.AddWithValue("@tax_rate", ut.tax_rate.ToString)
            cmd.Parameters.AddWithValue("@tax_type", If(ut.tax_type, ""))
            cmd.Parameters.AddWithValue("@insertby", ut.insertby.ToString)
            ' Now.Date drops the time of day, so inserton and updateon are always stored as
            ' midnight of the current day.
            cmd.Parameters.AddWithValue("@inserton", Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@updateon", Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))
            ' These two use ToString and not If(..., ""), so they get no null-to-empty conversion
            ' like the fields around them.
            cmd.Parameters.AddWithValue("@parent_utuuid", ut.parent_utuuid.ToString)
            cmd.Parameters.AddWithValue("@parent_utno", ut.parent_utno.ToString)
            cmd.Parameters.AddWithValue("@paymentStatus", If(ut.paymentStatus, ""))
            cmd.Parameters.AddWithValue("@paymentRemark", If(ut.paymentRemark, ""))
            cmd.Parameters.AddWithValue("@paymentGLacc", If(ut.paymentGLacc, ""))
            cmd.Parameters.AddWithValue("@paymentglaccuuid", If(ut.paymentglaccuuid, ""))
            cmd.Parameters.AddWithValue("@imagepath", If(ut.imagepath, ""))
            cmd.Parameters.AddWithValue("@payment_date", ut.paymentDate.ToString("yyyy-MM-dd HH:mm:ss"))

            cmd.ExecuteNonQuery()

        Else
            ' The update rewrites every field except companyid, branchuuid and inserton. It
            ' overwrites insertby with ut.insertby and sets offline to 2.
            cmd.CommandText = "update utilities_entry set glaccuuid =@glaccuuid, GLacc=@GLacc" _
            & ", utiltype =@utiltype, refno=@refno, refuuid=@refuuid" _
            & ", reftype=@reftype, refdate=@refdate, uttype_uuid=@uttype_uuid, description=@description" _
            & ", totalamount=@totalamount, tax_rate=@tax_rate, tax_type=@tax_type, insertby=@insertby" _
            & ", updateon=@updateon, parent_utuuid=@parent_utuuid, parent_utno=@parent_utno" _
            & ", paymentStatus = @paymentStatus, paymentRemark =@paymentRemark" _
            & ", paymentGLacc=@paymentGLacc" _
            & ", paymentglaccuuid =@paymentglaccuuid" _
            & ", imagepath=@imagepath, payment_date = @payment_date" _
            & ", offline=2 where utuuid = @utuuid;"
            cmd.Parameters.AddWithValue("@glaccuuid", If(ut.glaccuuid, ""))
            cmd.Parameters.AddWithValue("@GLacc", If(ut.GLacc, ""))
            cmd.Parameters.AddWithValue("@utiltype", If(ut.utiltype, ""))
            cmd.Parameters.AddWithValue("@refno", If(ut.refno, ""))
            cmd.Parameters.AddWithValue("@refuuid", If(ut.refuuid, ""))
            cmd.Parameters.AddWithValue("@reftype", If(ut.reftype, ""))
            cmd.Parameters.AddWithValue("@refdate", ut.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@uttype_uuid", If(ut.uttype_uuid, ""))
            cmd.Parameters.AddWithValue("@description", If(ut.description, ""))
            cmd.Parameters.AddWithValue("@totalamount", CStr(ut.totalamount))
            cmd.Parameters.AddWithValue("@tax_rate", CStr(ut.tax_rate))
            cmd.Parameters.AddWithValue("@tax_type", If(ut.tax_type, ""))
            cmd.Parameters.AddWithValue("@insertby", CStr(ut.insertby))
            cmd.Parameters.AddWithValue("@updateon", Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@parent_utuuid", ut.parent_utuuid.ToString)
            cmd.Parameters.AddWithValue("@parent_utno", ut.parent_utno.ToString)
            cmd.Parameters.AddWithValue("@paymentStatus", If(ut.paymentStatus, ""))
            cmd.Parameters.AddWithValue("@paymentRemark", If(ut.paymentRemark, ""))
            cmd.Parameters.AddWithValue("@paymentGLacc", If(ut.paymentGLacc, ""))
            cmd.Parameters.AddWithValue("@paymentglaccuuid", If(ut.paymentglaccuuid, ""))
            cmd.Parameters.AddWithValue("@imagepath", If(ut.imagepath, ""))
            cmd.Parameters.AddWithValue("@payment_date", ut.paymentDate.ToString("yyyy-MM-dd HH:mm:ss"))
            ' If no row has this utuuid, the update changes nothing and raises no error. The
            ' ledger cleanup below still runs.
            cmd.Parameters.AddWithValue("@utuuid", If(ut.utuuid, ""))
            cmd.ExecuteNonQuery()
            ' Runs after the update has executed and before this method closes its own connection.
            ' deleteUtDtl uses a separate command from getCmd, and it passes utuuid as the ledger
            ' refuuid.
            deleteUtDtl(ut.utuuid)
        End If
        cmd.Connection.Close()
        Return ut
    End Function
    ''' <summary>
    ''' Marks only the entry itself with offline 3. Its ledger rows are untouched unless deleteUtDtl
    ''' is also called.
    ''' </summary>
    Public Sub deleteUt(utuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = "update utilities_entry set offline = '3' where utuuid = @utuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@utuuid", If(utuuid, ""))
        cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Soft-deletes two sets of rows for one entry key. It matches generalledger on refuuid and
    ''' generalledger_taxdtl on gldocuuid, setting offline to 3 on both.
    ''' </summary>
    Public Sub deleteUtDtl(refuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = "update generalledger set offline = '3' where refuuid = @refuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        cmd.ExecuteNonQuery()
        ' Only the command text changes, so the @refuuid parameter added above is reused for the
        ' tax-detail update.
        sql = "update generalledger_taxdtl set offline = '3' where gldocuuid = @refuuid;"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
End Class
