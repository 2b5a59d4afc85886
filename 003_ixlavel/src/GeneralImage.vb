' Stores client photos in a local folder and keeps their metadata in the img_local table, using a
' command object obtained from dbComm. copyPhotoToPOS writes a resized or copied image under a
' GUID-based name and returns its path, which a caller can then pass to save for recording. delete
' uses getImg_path_local to find the stored path, removes the file, then removes the row. Every
' database method opens the command's connection itself and closes it before returning. The
' offline column is set to 1 by save and to 2 by update.
Imports System.IO
Imports System.Drawing
Imports System.Data.SqlClient


Public Class GeneralImage
    ''' <summary>
    ''' After the constructor runs, this value always ends with a backslash, so file names can be
    ''' appended to it directly.
    ''' </summary>
    Dim imgDir As String = "" 'where all offlinePhotos are kept
    Dim db_ As dbComm

    Public Sub New(img_dir As String, db As dbComm)

        'initializes folder for offline photos. where all client photos that are not in the phoneserver yet is placed first

        If Not img_dir.EndsWith("\") Then
            img_dir += "\"
        End If

        imgDir = img_dir
        db_ = db
    End Sub

    ''' <summary>
    ''' The width argument selects the mode: a positive value resizes to that pixel width, -1 copies
    ''' the file unchanged under its original name, and 0 or any other negative resizes to 150. A
    ''' non-empty to_path_with_slash must end with a separator because it is concatenated with the
    ''' file name as is.
    ''' </summary>
    Public Function copyPhotoToPOS(frm_path As String, Optional to_path_with_slash As String = "", Optional ByVal width As Integer = 150) As String
        Dim img_name As String = ""

        'Make a DirectoryInfo object.
        Dim dirInfo As New DirectoryInfo(imgDir)
        ' The folder is created on first use so the later Save does not fail for a missing
        ' directory.
        If Not dirInfo.Exists Then
            System.IO.Directory.CreateDirectory(imgDir)
        End If

        Dim file_img_frm_path As New System.IO.FileInfo(frm_path)

        'guid used for unique photo_idname
        img_name = Guid.NewGuid().ToString

        ' The name keeps the source file's extension, even though the resized branches below
        ' always encode the output as JPEG.
        Dim final_img_path As String
        If to_path_with_slash = "" Then
            final_img_path = imgDir + img_name + file_img_frm_path.Extension
        Else
            If Not Directory.Exists(to_path_with_slash) Then
                System.IO.Directory.CreateDirectory(to_path_with_slash)
            End If
            final_img_path = to_path_with_slash + img_name + file_img_frm_path.Extension

        End If


        If width > 0 Then
            Dim res_image = resizePhoto(Image.FromFile(frm_path), width)
            res_image.Save(final_img_path, System.Drawing.Imaging.ImageFormat.Jpeg)

        ElseIf width = -1 Then
            ' This branch ignores the GUID name and overwrites any existing file of the same name
            ' in the target folder.
            File.Copy(frm_path, to_path_with_slash + file_img_frm_path.Name, True)
            final_img_path = to_path_with_slash + file_img_frm_path.Name

        Else
            Dim res_image = resizePhoto(Image.FromFile(frm_path), 150)
            res_image.Save(final_img_path, System.Drawing.Imaging.ImageFormat.Jpeg)
        End If

        'returns path of photo saved in POS
        Return final_img_path
    End Function

    ''' <summary>
    ''' The image is scaled proportionally so its width matches the requested width, e.g. 600x400 at
    ''' width 150 gives a ratio of 0.25 and a 150x100 bitmap.
    ''' </summary>
    Public Function resizePhoto(ByVal sourceImg As Image, Optional ByVal width As Integer = 150) As Image

        Dim original_bm As New Bitmap(sourceImg)

        ' VB's / operator divides in floating point, so the fraction is kept and CInt rounds each
        ' dimension.
        Dim resize_ratio As Single = width / original_bm.Width

        Dim new_bm As New Bitmap( _
                CInt(resize_ratio * original_bm.Width), _
                CInt(resize_ratio * original_bm.Height))

        Dim gr_dest As Graphics = Graphics.FromImage(new_bm)

        gr_dest.DrawImage(original_bm, 0, 0, new_bm.Width + 1, new_bm.Height + 1)

        Return new_bm

    End Function

    ''' <summary>
    ''' A new GUID becomes the row key, and any null argument is stored as an empty string.
    ''' </summary>
    Public Sub save(ByVal img_name As String, ByVal img_desc As String, loc_img_path As String)

        Dim guid_img As Guid = Guid.NewGuid
        Dim loc_img_uuid As String = guid_img.ToString

        Dim cmd = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Insert Into img_local (loc_img_uuid ,img_name , img_desc , loc_img_path , offline) " + _
                            "values (@loc_img_uuid, @img_name, @img_desc, @loc_img_path, 1)"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@loc_img_uuid", loc_img_uuid)
        cmd.Parameters.AddWithValue("@img_name", If(img_name, ""))
        cmd.Parameters.AddWithValue("@img_desc", If(img_desc, ""))
        cmd.Parameters.AddWithValue("@loc_img_path", If(loc_img_path, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' Only name and description change, and offline is set to 2; the stored path stays as it was.
    ''' </summary>
    Public Sub update(ByVal loc_img_uuid As String, ByVal img_name As String, ByVal img_desc As String)

        Dim guid_img As Guid = Guid.NewGuid
        Dim img_uuid As String = guid_img.ToString

        Dim cmd = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "UPDATE img_local SET img_name=@img_name, img_desc=@img_desc, offline=2 where loc_img_uuid =@loc_img_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@img_name", If(img_name, ""))
        cmd.Parameters.AddWithValue("@img_desc", If(img_desc, ""))
        cmd.Parameters.AddWithValue("@loc_img_uuid", If(loc_img_uuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


    End Sub

    Public Sub delete(ByVal loc_img_uuid As String)

        ' If no row matches, the lookup yields Nothing and File.Exists returns False, so only the
        ' row delete runs.
        Dim img_path = getImg_path_local(loc_img_uuid)
        If (File.Exists(img_path)) Then
            File.Delete(img_path)
        End If

        Dim cmd = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "delete img_local where loc_img_uuid = @loc_img_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@loc_img_uuid", If(loc_img_uuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row, or Nothing when no row has this
    ''' key.
    ''' </summary>
    Public Function getImg_path_local(ByVal loc_img_uuid As String) As String

        Dim path As String

        Dim cmd = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "select loc_img_path from img_local where loc_img_uuid = @loc_img_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@loc_img_uuid", If(loc_img_uuid, ""))
        path = cmd.ExecuteScalar
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return path

    End Function

    ''' <summary>
    ''' Same lookup as getImg_path_local but for the description column.
    ''' </summary>
    Public Function getImg_desc(ByVal loc_img_uuid As String) As String

        Dim img_desc As String

        Dim cmd = db_.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "select img_desc from img_local where loc_img_uuid = @loc_img_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@loc_img_uuid", If(loc_img_uuid, ""))
        img_desc = cmd.ExecuteScalar
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return img_desc

    End Function

    ''' <summary>
    ''' Holds one img_local row as returned by list_img_table.
    ''' </summary>
    Public Structure img_local
        Dim loc_img_uuid As String
        Dim img_name As String
        Dim img_desc As String
        Dim loc_img_path As String

    End Structure

    ''' <summary>
    ''' An empty search returns every row; otherwise it matches rows whose name or description
    ''' contains the text anywhere, e.g. "cat" becomes "%cat%".
    ''' </summary>
    Public Function list_img_table(ByVal search_name_desc As String) As ArrayList
        Dim cmd = db_.getCmd
        cmd.Connection.Open()

        'to return a list of all images
        Dim rows_list As ArrayList = New ArrayList
        cmd.Parameters.Clear()
        If search_name_desc = "" Then
            cmd.CommandText = "Select loc_img_uuid, img_name, img_desc, loc_img_path from img_local "
        Else
            cmd.CommandText = "Select loc_img_uuid, img_name, img_desc, loc_img_path from img_local where (img_name like @search_name_desc or img_desc like @search_name_desc)"
            cmd.Parameters.AddWithValue("@search_name_desc", "%" & search_name_desc & "%")
        End If


        Dim search As SqlDataReader = cmd.ExecuteReader

        While search.Read

            ' Each row is copied into a new structure, and the ArrayList holds these copies boxed.
            Dim t As img_local = New img_local


            t.img_desc = search("img_desc")
            t.loc_img_uuid = search("loc_img_uuid")
            t.img_name = search("img_name")
            t.loc_img_path = search("loc_img_path")


            rows_list.Add(t)

        End While


        ' The reader is closed before its connection.
        search.Close()
        cmd.Connection.Close()
        Return rows_list
    End Function

End Class
