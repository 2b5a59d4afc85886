' Declares the fields holding WelsalixOnline's settings, current-user values and helper objects;
' no code here assigns or reads them, so each must be set before use.
Imports System
Imports System.Security.Cryptography
Imports System.Web
Imports System.Windows.Forms


Partial Public Class WelsalixOnline
    Dim string_func_cls As String_func

    ''' <summary>
    ''' String fields start as Nothing rather than an empty string until something assigns them.
    ''' </summary>
    Public apikey As String
    Public branchid As String
    Public varCurrency As String
    Dim db_collate As String
    Public sqlceloc As String
    Public sqlServerloc As String
    Public generalImgPath As String
    Private varWELSALIXLink As String
    ''' <summary>
    ''' Defaults to 0 until assigned.
    ''' </summary>
    Private varTerminalNo As Integer
    Private adminFileLoc As String
    Private sqlceFileLoc As String
    Public companyid As String
    Public branch_config As String
    Public locuuid As String
    Public locname As String

    Public currentUsername As String
    Public currentBranchUUID As String
    Public currentAdminID As String
    Public currentAdminUUID As String
    Public currentGroupPermissionID As String
    Public headeraddr As String
    Public currentGroupPermissionuuid As String

    Public currentpassword As String



    Dim db_conn As dbComm

    ''' <summary>
    ''' Nothing until a DataTable is assigned.
    ''' </summary>
    Public dtDontSync As DataTable
    Private boundary As String
End Class
