' Captures JPEG snapshots from network video recorders over HTTP and saves them to disk, or passes
' the same request to another process through a command file. Snapshot picks the snapshot URL and
' starts a background thread. That thread calls SavePicture, which calls GetPicture to download
' and decode the image. Bmocctv_snapshot does no network work itself; it only writes the encrypted
' request string to the file chosen in the constructor.
Imports System.Net
Imports System.IO
Imports ixlavel
Imports System.Threading

Public Class clsCCTV
    Private cmd_file As String

    Sub New()
        ' The path is built by plain concatenation, so SettingLoc must end with a path separator.
        cmd_file = SettingLoc + "calvavelcctv.cmd"
    End Sub

    Function Bmocctv_snapshot(ByVal filename As String, Optional ByVal cam As String = "camall",
                              Optional ByVal savepath As String = "c:\bmo\receipt_snapshot\")

        Dim cmd As String = ""

        Dim bmodes As New BmoTripleDes
        ' The request is packed as filename|cam|savepath, e.g. R100|2|c:\bmo\receipt_snapshot\.
        cmd = filename + "|" + cam + "|" + savepath

        bmodes.SaveToFile(bmodes.Encrypt(cmd), cmd_file)

    End Function

    Function Snapshot(ByVal model As String, ByVal username As String, ByVal password As String, ByVal ipaddr As String,
                      ByVal filename_wo_ext As String, Optional ByVal cam As String = "camall", Optional ByVal savepath As String = "c:\bmo\receipt_snapshot\")

        Dim rest_url As String = ""

        Select Case model
            Case "DAHUA DH-XVR1B04H"
                rest_url = "http://" + ipaddr + "/cgi-bin/snapshot.cgi?channel="
            Case "DAHUA DHI-NVR4208-8P-4KS2"
                rest_url = "http://" + ipaddr + "/cgi-bin/snapshot.cgi?channel="
        End Select

        If cam <> "camall" Then

            rest_url = rest_url + cam
            ' The download runs on its own thread, so Snapshot returns before the picture is
            ' saved; e.g. cam 2 with filename R100 writes R100_cam2.jpg.
            Dim ssnap_thread As New Thread(Sub() SavePicture(username, password, rest_url, filename_wo_ext + "_cam" + cam, savepath))
            ssnap_thread.Start()
        Else
            Dim ssnap_thread As New Thread(Sub()
                                               ' Channels 1 to 4 are fetched one after another on a
                                               ' single thread, with the URL built directly from
                                               ' ipaddr whatever the model.
                                               For i = 1 To 4
                                                   Dim rest_url_1 As String = rest_url & i.ToString
                                                   rest_url_1 = "http://" + ipaddr + "/cgi-bin/snapshot.cgi?channel=" + i.ToString

                                                   SavePicture(username, password, rest_url_1, filename_wo_ext + "_cam" + i.ToString, savepath)
                                               Next
                                           End Sub)
            ssnap_thread.Start()
        End If
    End Function


    Private Sub SavePicture(ByVal username As String, ByVal password As String, ByVal url As String, ByVal filename_wo_ext As String, ByVal savepath As String)
        Dim pic As Image = Me.GetPicture(username, password, url)
        ' A failed download has already shown its message in GetPicture, so nothing is written.
        If pic Is Nothing Then Return

        ' savepath is concatenated rather than combined, so it needs a trailing separator, as the
        ' default has.
        pic.Save(savepath + filename_wo_ext + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
    End Sub

    Private Function GetPicture(ByVal username As String, ByVal password As String, ByVal url As String) As Image
        Try
            url = Trim(url)
            ' process user entered web cam url
            If Not url.ToLower.StartsWith("http://") Then
                url = "http://" + url
            End If

            ' open up specified web cam
            Dim wr As System.Net.WebClient = New System.Net.WebClient()

            Dim nc As NetworkCredential = New NetworkCredential(username, password)

            ' The credentials are bound to the request's URI with an empty authentication type.
            wr.Credentials = nc.GetCredential(New System.Uri(url), "")


            ' The stream is left open, which Image.FromStream needs for as long as the image is in
            ' use.
            Dim ms As MemoryStream = New MemoryStream(wr.DownloadData(url))
            Return System.Drawing.Image.FromStream(ms)
        Catch ex As Exception
            MessageBox.Show("Error downloading picture " & url & vbNewLine & ex.Message, "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function
End Class
