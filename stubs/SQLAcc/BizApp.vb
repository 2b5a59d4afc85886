' Stand-in for the SQL Accounting program's COM server (ProgId "SQLAcc.BizApp"), a Windows host
' program that is not here. Only the members the code calls: no accounting program is installed,
' so a login is refused and the session never logs in.
Imports System.Runtime.InteropServices

Namespace SQLAcc

    <ProgId("SQLAcc.BizApp"), ComVisible(True)>
    Public Class BizApp
        Private Shared Function NotInstalled() As Exception
            Return New InvalidOperationException("SQL Accounting is not installed on this computer.")
        End Function

        Public ReadOnly Property IsLogin As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub Login(ByVal userName As String, ByVal password As String, ByVal dbPath As String, ByVal dbName As String)
            Throw NotInstalled()
        End Sub

        Public ReadOnly Property BizObjects As Object
            Get
                Throw NotInstalled()
            End Get
        End Property
    End Class

End Namespace
