' Makes a one-time copy of the local offline database's files when the server is LocalDB and no
' copy exists yet.
Imports PdfSharp.Pdf
Imports MySql.Data.MySqlClient
Imports ixlavel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports Zen.Barcode
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraGrid.Views.Layout
Imports System.Data.SqlServerCe
Imports System.Security
Partial Module modGlobals


#Region "SQL Server Config"
#End Region

#Region "FirstSyncBackup"
    Private Sub firstSyncBackup()
        ' The match ignores case, so any server string containing "localdb" qualifies.
        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
            Dim firstSyncDBName As String = String.Format("firstsyncdb")
            ' Only the mdf copy is checked. DBloc is joined without a separator, so it must end
            ' with one.
            If Not System.IO.File.Exists(DBloc + firstSyncDBName + ".mdf") Then
                ' The database goes offline so its files can be copied. It comes back online once
                ' both copies finish.
                setLOCALDBStatus("welsalix_offline", "offline with rollback immediate")
                Dim MDF As New System.IO.FileInfo(DBloc + "welsalix_offline.mdf")
                MDF.CopyTo(DBloc + firstSyncDBName + ".mdf", True)
                Dim LDF As New System.IO.FileInfo(DBloc + "welsalix_offline_log.ldf")
                LDF.CopyTo(DBloc + firstSyncDBName + "_log.ldf", True)
                setLOCALDBStatus("welsalix_offline", "online")
            End If
        End If
    End Sub

#End Region

End Module
