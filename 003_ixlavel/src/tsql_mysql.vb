' Helpers for adjusting SQL text and building typed parameters: t_my rewrites a bracketed based64
' ntext column as based64 text, t_my_insert and t_my_select return input unchanged, and t_my_param
' adds a parameter, sized only when size is positive.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Public Module tsql_mysql
    Function t_my(ByVal tsql As String) As String
        t_my = tsql
        t_my = Regex.Replace(t_my, "\[based64\] ntext", "based64 text")
    End Function
    Public Function t_my_insert(ByVal tsql As String) As String
        t_my_insert = tsql
    End Function
    Public Function t_my_select(ByVal tsql As String) As String
        t_my_select = tsql
    End Function
    Public Sub t_my_param(ByRef sc As SqlCommand, ByVal param_name As String, ByVal sqldatatype As SqlDbType, Optional ByVal size As Integer = 0)
        If size > 0 Then
            sc.Parameters.Add(param_name, sqldatatype, size)
        Else
            sc.Parameters.Add(param_name, sqldatatype)
        End If
    End Sub
End Module
