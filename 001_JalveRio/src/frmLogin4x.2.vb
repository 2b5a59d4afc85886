' A login form partial class that also receives fingerprint capture events. When it closes, it
' stops capture and may run the backup dialog. It may also close the kiosk control and exit the
' application. Last, it writes the current company's expiry date to a file in encrypted form.
Imports System.Data.SqlClient
Imports DPFP
Imports DPFP.Capture
Imports ixlavel

Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    Public WithEvents tmAutoLogin As System.Windows.Forms.Timer

    Dim UseCardIn As Boolean = False
    Dim fp_col As New Dictionary(Of String, Template)
    Dim fp_col2 As New Dictionary(Of String, Template)
    Dim autoLoginTimer As Integer = 10

    Public Sub New()

        ' The culture is set before InitializeComponent so that localized resources load in it. An
        ' empty setting keeps the thread's default.
        If WELSALIXAdmin3x.varCultureInfo <> "" Then Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(WELSALIXAdmin3x.varCultureInfo)
        InitializeComponent()

    End Sub


    Private Sub frmlogin4x_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' If another form is queued to show, none of the shutdown steps below run.
        If (frmKioskControl.frm2show <> "" And frmKioskControl.frm2show <> "frmlogin") Then Exit Sub


        pos_close = True

        If WELSALIXAdmin3x.varFingerPrint_loginUse Then
            StopCapture()
        End If

        'auto backup
        If WELSALIXAdmin3x.varAutoBackup = True Then
            Try
                If newCreateEmptyDB = False Then
                    ' Stopping the timer first keeps it from firing while the modal backup dialog
                    ' is open.
                    Me.tmAutoLogin.Stop()
                    Call frmBackingUp.ShowDialog()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If


        If WELSALIXAdmin3x.varKioskMode = "window" Then
            Try

                frmKioskControl.Close()
                ' Exceptions here are ignored, so the expiry date is still written.
                Application.Exit()
            Catch ex As Exception

            End Try
        End If

        If Not WELSALIX3x Is Nothing Then

            ' Val gives 0 for a non-numeric id, which skips the expiry step.
            If Val(WELSALIX3x.companyid) > 0 Then

                Dim cmd As SqlDataAdapter
                Dim tbl As DataTable
                cmd = getAdp("select expirydate from companyinfo where companyid = '" & CStr(WELSALIX3x.companyid).Replace("'", "''") & "';")
                tbl = New DataTable
                cmd.Fill(tbl)
                ' This date is kept when no company row matches, and it is then saved as
                ' 1900-01-01.
                Dim expDate As DateTime = "1900-01-01 00:00:00"
                If tbl.Rows.Count > 0 Then
                    expDate = tbl(0)("expirydate")
                End If
                Dim mytripleDES As New WelsalixTripleDes
                mytripleDES.SaveToFile(mytripleDES.Encrypt(expDate.ToString("yyyy-MM-dd")), generalAdminFileLoc.Replace("oldbad.inf", "") & "cex.inf")

            End If

        End If


    End Sub

End Class
