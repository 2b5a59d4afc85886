' Looks up per-kiosk settings in the customer_kiosk table by kiosk number: printer settings loaded
' from a file, a template string, and a queue id. Each lookup builds its SQL with the kiosk
' number, passes it through t_my_select, opens the command's connection, and reads every matching
' row, so the last row wins. It then closes the reader and the connection.
Imports System.Data.SqlClient
Imports ixlavel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Printing

Partial Public Class clsTcpAPI3x
    Dim ismscls As Isms
    Dim clsReportPrinter As ixlavel.clsReportPrinter
    Dim version As String = "7"
      
    Public Function getKioskPrn(kioskid As Integer) As PrinterSettings
        Dim ds As SqlDataReader
        Dim pset As PrinterSettings = Nothing
        Dim sql As String
        Dim mycmd As SqlCommand = getCmd()
        ' coalesce turns a NULL printerfile into an empty string, so the path below is just
        ' SettingLoc plus a backslash.
        sql = ("select coalesce(printerfile, '') as printerfile from customer_kiosk where kioskno=" & kioskid.ToString)
        sql = t_my_select(sql)
        mycmd.CommandText = sql
        mycmd.Connection.Open()
        ds = mycmd.ExecuteReader()
        Dim ret As String
        ret = ""
        While ds.Read
            ret = ds("printerfile")
            ' Any failure to open or deserialize the file is swallowed, leaving pset as the
            ' previous row's result or Nothing.
            Try
                Dim fs As New System.IO.FileStream(SettingLoc & "\" & ret, System.IO.FileMode.Open)
                Dim formatter As New BinaryFormatter()
                pset = DirectCast(formatter.Deserialize(fs), PrinterSettings)
                fs.Close()
            Catch ex As Exception

            End Try
        End While
        ds.Close()
        mycmd.Connection.Close()
        Return pset
    End Function
    Public Function getKioskTemplate(kioskid As Integer) As String
        Dim ds As SqlDataReader
        Dim pset As PrinterSettings = Nothing
        Dim sql As String
        Dim mycmd As SqlCommand = getCmd()
        sql = ("select template from customer_kiosk where kioskno=" & kioskid.ToString)
        sql = t_my_select(sql)
        mycmd.CommandText = sql
        mycmd.Connection.Open()
        ds = mycmd.ExecuteReader()
        Dim template As String


        ' An empty string is returned when no row matches.
        template = ""
        While ds.Read
            template = ds("template")

        End While
        ds.Close()
        mycmd.Connection.Close()
        Return template
    End Function
    Public Function getRemoteAddr() As String
        Dim ret As String
        ret = SN3x.getRemoteIP()
        Return ret
    End Function
    Public Function getKioskQueue(kioskid As Integer) As Integer
        Dim ds As SqlDataReader
        Dim sql As String
        Dim mycmd As SqlCommand = getCmd()
        sql = ("select qnoid from customer_kiosk where kioskno=" & kioskid.ToString)
        sql = t_my_select(sql)
        mycmd.CommandText = sql
        mycmd.Connection.Open()
        ds = mycmd.ExecuteReader()
        Dim ret As Integer


        ' -1 means no row matched.
        ret = -1
        While ds.Read
            ' Val reads a leading number, so "12" gives 12, while a NULL or non-numeric value
            ' gives 0.
            ret = CInt(Val(ds("qnoid").ToString))

        End While
        ds.Close()
        mycmd.Connection.Close()
        Return ret
    End Function

    
End Class
