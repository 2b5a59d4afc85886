' Shows a form for composing an SMS, and for form type 1 queues it by sending a delimited command
' either to a TCP host or through the API client. Load reads the host, port and client mode from
' the first qsett row, and Send uses them, so Load must run first. bool_sendSMS tells the caller
' whether the form was cancelled.
Imports System.Data.SqlClient

Public Class frmQSMS
    Public bool_sendSMS As Boolean
    Public form_type As Integer = 0  '0 profile, 1 mutiple
    Public tcpClient As Boolean = True
    Public noTcpClient As Boolean
    Dim qnoip As String
    Dim qnoport As Integer

    Private Sub frmQSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = modGlobals.WELSALIXAdmin3x.varTopMost

        Dim com As SqlCommand = modGlobals.DB.getlzcmd()
        Dim sqln As String
        Dim rs As SqlDataReader
        Dim blnRead = False

        com.Connection.Open()

        ' Only qnoip, qnoport and ipclient are used here; the COALESCE defaults cover NULL
        ' columns, and if there are no rows the fields keep their defaults.
        sqln = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, COALESCE(selected_qnoid,0) as selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient FROM qsett"
        com.CommandText = sqln
        rs = com.ExecuteReader()

        blnRead = rs.Read
        If blnRead = True Then
            qnoip = rs("qnoip")
            qnoport = rs("qnoport")
            tcpClient = If(rs("ipclient") = 0, False, True)
            ' A caller that sets noTcpClient before showing the form forces the API path, whatever
            ' the table says.
            If noTcpClient Then tcpClient = False
        End If

        rs.Close()
        com.Connection.Close()
        ' Set on load so that any close other than Cancel leaves it True.
        bool_sendSMS = True
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Select Case form_type
            Case 0
                ' Profile mode sends nothing and leaves the result to the caller.
                Me.Close()
            Case 1
                ' Sendsms Multiple
                lblTo.Visible = False

                Dim Msg As String = ""
                Dim Receiver As String = txtTo.Text

                Dim NewMsg As String = txtSMS.Text
                Dim lz_str As String = "" & Msg & "(^v^)" & Receiver & "(^v^)" & NewMsg & ""

                ' With an empty Msg, receiver "0917" and text "Hi" give
                ' "setQueueSMS(^|^)(^v^)0917(^v^)Hi<EOF>".
                Dim lzstr As String = "setQueueSMS(^|^)" & lz_str & "<EOF>"
                Dim rvcode As String
                Dim clntAPI As New clsTcpAPI3x
                Dim clntTcp As clsTCPClient

                If tcpClient Then
                    clntTcp = New clsTCPClient(qnoip, qnoport)
                    rvcode = clntTcp.sendMsg(lzstr)
                Else
                    rvcode = clntAPI.apiMsg(lzstr)
                End If

                MsgBox("Message Sent.", MsgBoxStyle.OkOnly, "SMS")
                Me.Close()
            Case 2

        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bool_sendSMS = False
        Me.Close()
    End Sub
End Class
