' Stands in for Microsoft SQL Server: one client connection (login, SQL batches, RPC, transactions) run on SQLite.
Imports System.Data.SQLite
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Session
    Private Shared sNextSpid As Integer = 50
    Private Shared sNextHandle As Integer = 0
    Private ReadOnly mClient As TcpClient
    Private ReadOnly mTds As TdsStream
    Private ReadOnly mConns As New Dictionary(Of String, SQLiteConnection)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly mPrepared As New Dictionary(Of Integer, String)
    Private mLoginDb As String = "master"
    Private mDb As String = "master"
    Private mFmtOnly, mBrowse, mNoCount As Boolean
    Private mTran As Boolean
    Private mOut As TdsWriter
    Public ReadOnly Spid As Integer
    Public LastIdentity As Object

    Public Sub New(ByVal client As TcpClient)
        mClient = client
        mTds = New TdsStream(client.GetStream())
        Spid = Threading.Interlocked.Increment(sNextSpid)
    End Sub

    Public ReadOnly Property CurrentDb As String
        Get
            Return mDb
        End Get
    End Property

    Public Sub Run()
        Try
            Do
                Dim kind As Byte
                Dim data = mTds.ReadMessage(kind)
                If data Is Nothing Then Exit Do
                If (mTds.LastStatus And 8) <> 0 Then ResetConnection()
                mOut = New TdsWriter
                Try
                    Select Case kind
                        Case &H12 : PreLogin()
                        Case &H10 : If Not Login(data) Then Exit Do
                        Case &H1 : Batch(data)
                        Case &H3 : Rpc(data)
                        Case &HE : TransactionRequest(data)
                        Case &H6 : mOut.Done(&HFD, &H20, 0)
                        Case Else : Throw New NotSupportedException("TDS message type " & kind)
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException AndAlso Not TypeOf ex Is SocketException
                    ' A request this stand-in cannot read still gets an answer, so the client is not left waiting.
                    Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
                    mOut = New TdsWriter
                    mOut.Message(True, 50000, 16, ex.Message)
                    mOut.Done(&HFD, 2, 0)
                End Try
                mTds.WriteMessage(4, mOut.ToArray())
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
        Finally
            For Each c In mConns.Values
                c.Dispose()
            Next
            mClient.Close()
        End Try
    End Sub

    Private Sub ResetConnection()
        If mTran Then Conn().Execute("ROLLBACK") : mTran = False
        mDb = mLoginDb
        mFmtOnly = False : mBrowse = False : mNoCount = False
    End Sub

    ' ---------- login ----------

    Private Sub PreLogin()
        Dim b As New MemoryStream
        Dim opts As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim pos = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            b.WriteByte(CByte(i)) : b.WriteByte(CByte(pos >> 8)) : b.WriteByte(CByte(pos And 255))
            b.WriteByte(0) : b.WriteByte(CByte(opts(i).Length))
            pos += opts(i).Length
        Next
        b.WriteByte(&HFF)
        For Each o In opts
            b.Write(o, 0, o.Length)
        Next
        mOut.Buf.Write(b.ToArray(), 0, CInt(b.Length))
    End Sub

    Private Function Login(ByVal data As Byte()) As Boolean
        Dim field = Function(off As Integer) As String
                        Dim o = BitConverter.ToUInt16(data, off), n = BitConverter.ToUInt16(data, off + 2)
                        Return Encoding.Unicode.GetString(data, o, n * 2)
                    End Function
        Dim size = BitConverter.ToInt32(data, 8)
        Dim user = field(40), db = field(68)
        Dim pwOff = BitConverter.ToUInt16(data, 44), pwLen = BitConverter.ToUInt16(data, 46)
        Dim pw(pwLen * 2 - 1) As Byte
        For i = 0 To pw.Length - 1
            ' The client swaps each byte's nibbles and then XORs it with A5: undone in the reverse order.
            Dim x = data(pwOff + i) Xor &HA5
            pw(i) = CByte(((x And 15) << 4) Or (x >> 4))
        Next
        Try
            Dim defaultDb = Catalogs.CheckLogin(user, Encoding.Unicode.GetString(pw))
            If db = "" Then db = defaultDb
            UseDb(db, False)
            mLoginDb = mDb
        Catch ex As TsqlException
            mOut.Message(True, ex.Number, ex.Severity, ex.Message)
            mOut.Done(&HFD, 2, 0)
            mTds.WriteMessage(4, mOut.ToArray())
            Return False
        End Try
        mOut.EnvChange(1, mDb, "master")
        mOut.Message(False, 5701, 0, "Changed database context to '" & mDb & "'.")
        mOut.EnvChangeBytes(7, TdsWriter.Collation, New Byte() {})
        mTds.PacketSize = Math.Max(512, Math.Min(32767, If(size = 0, 4096, size)))
        mOut.EnvChange(4, mTds.PacketSize.ToString(), "4096")
        mOut.LoginAck()
        mOut.Done(&HFD, 0, 0)
        Return True
    End Function

    ' ---------- requests ----------

    Private Sub Batch(ByVal data As Byte())
        Dim r As New TdsReader(data, 0)
        r.SkipAllHeaders()
        Dim sql = r.Rest()
        Log(sql)
        RunSql(sql, Nothing, &HFD)
    End Sub

    Private Sub TransactionRequest(ByVal data As Byte())
        Dim r As New TdsReader(data, 0)
        r.SkipAllHeaders()
        Dim req = r.U16()
        Dim desc = BitConverter.GetBytes(CLng(Spid))
        Select Case req
            Case 5
                Conn().Execute("BEGIN") : mTran = True
                mOut.EnvChangeBytes(8, desc, New Byte() {})
            Case 7, 8
                If mTran Then Conn().Execute(If(req = 7, "COMMIT", "ROLLBACK"))
                mTran = False
                mOut.EnvChangeBytes(CByte(If(req = 7, 9, 10)), New Byte() {}, desc)
        End Select
        mOut.Done(&HFD, 0, 0)
    End Sub

    Private Shared ReadOnly ProcNames As String() = {"sp_executesql", "sp_prepare", "sp_execute", "sp_prepexec", "", "sp_unprepare"}

    ''' <summary>RPC: sp_executesql (10), sp_prepare (11), sp_execute (12), sp_prepexec (13), sp_unprepare (15).</summary>
    Private Sub Rpc(ByVal data As Byte())
        Dim r As New TdsReader(data, 0)
        r.SkipAllHeaders()
        Dim nameLen = r.U16()
        Dim procId As Integer = If(nameLen = &HFFFF, r.U16(), 0)
        Dim procName = If(nameLen = &HFFFF, "", r.Chars(nameLen))
        r.U16()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While Not r.AtEnd
            Dim pname As String = Nothing
            Dim v = r.Param(pname)
            values.Add(New KeyValuePair(Of String, Object)(pname, v))
        End While
        If procId = 0 Then procId = Array.IndexOf(ProcNames, procName.ToLowerInvariant()) + 10
        Dim sql As String = Nothing, decl As String = Nothing, handle As Integer = 0, first As Integer = 0
        Select Case procId
            Case 10
                sql = CStr(values(0).Value) : first = 1
                If values.Count > 1 Then decl = CStr(values(1).Value) : first = 2
            Case 11, 13
                decl = CStr(values(1).Value) : sql = CStr(values(2).Value) : first = 3
                handle = Threading.Interlocked.Increment(sNextHandle)
                mPrepared(handle) = sql
            Case 12
                handle = CInt(values(0).Value) : first = 1
                If Not mPrepared.TryGetValue(handle, sql) Then
                    mOut.Message(True, 8179, 16, "Could not find prepared statement with handle " & handle & ".")
                    mOut.Done(&HFE, 2, 0)
                    Return
                End If
            Case 15
                mPrepared.Remove(CInt(values(0).Value))
                mOut.ReturnStatus(0) : mOut.Done(&HFE, 0, 0)
                Return
            Case Else
                mOut.Message(True, 2812, 16, "Could not find stored procedure '" & procName & "'.")
                mOut.Done(&HFE, 2, 0)
                Return
        End Select
        Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim names = If(decl, "").Split(","c).Select(Function(d) d.Trim().Split(" "c)(0)).ToList()
        For i = first To values.Count - 1
            Dim n = values(i).Key
            If n = "" AndAlso i - first < names.Count Then n = names(i - first)
            params(n) = values(i).Value
        Next
        Log(sql)
        Dim ok = If(procId = 11, True, RunSql(sql, params, &HFF))
        mOut.ReturnStatus(If(ok, 0, 1))
        If procId = 11 OrElse procId = 13 Then mOut.ReturnInt(0, "@handle", handle)
        mOut.Done(&HFE, CUShort(If(ok, 0, 2)), 0)
    End Sub

    Private Shared Sub Log(ByVal sql As String)
        If Program.Verbose Then Console.WriteLine(sql)
    End Sub

    ''' <summary>Runs each statement of a batch; the first error ends it. Returns False after an error.</summary>
    Private Function RunSql(ByVal sql As String, ByVal params As Dictionary(Of String, Object), ByVal doneToken As Byte) As Boolean
        Dim stmts As List(Of TSqlStatement)
        Dim tr As Translator
        Try
            tr = New Translator(sql)
            stmts = tr.Statements()
        Catch ex As TsqlException
            Fail(ex, doneToken, doneToken = &HFD)
            Return False
        End Try
        For i = 0 To stmts.Count - 1
            Dim last = (i = stmts.Count - 1) AndAlso doneToken = &HFD
            Try
                Dim count As Long = Execute(tr, stmts(i), params)
                Dim status As Integer = If(last, 0, 1)
                If count >= 0 AndAlso Not mNoCount Then status = status Or &H10
                Dim cmdKind As UShort = If(TypeOf stmts(i) Is InsertStatement, &HC3US, If(TypeOf stmts(i) Is DeleteStatement, &HC4US, If(TypeOf stmts(i) Is UpdateStatement, &HC5US, &HC1US)))
                mOut.Done(doneToken, CUShort(status), Math.Max(0, count), cmdKind)
            Catch ex As Exception
                Fail(ex, doneToken, last OrElse doneToken = &HFD)
                Return False
            End Try
        Next
        If stmts.Count = 0 AndAlso doneToken = &HFD Then mOut.Done(&HFD, 0, 0)
        Return True
    End Function

    Private Sub Fail(ByVal ex As Exception, ByVal doneToken As Byte, ByVal final As Boolean)
        Dim t = Catalogs.ToTsql(ex, mDb)
        If t.Number = 50000 Then Console.Error.WriteLine("error: " & ex.ToString())
        mOut.Message(True, t.Number, t.Severity, t.Message)
        mOut.Done(doneToken, CUShort(If(final AndAlso doneToken = &HFD, 2, 3)), 0)
    End Sub

    ' ---------- statements ----------

    Public Function Conn() As SQLiteConnection
        Return ConnFor(mDb)
    End Function

    Private Function ConnFor(ByVal db As String) As SQLiteConnection
        Dim c As SQLiteConnection = Nothing
        If Not mConns.TryGetValue(db, c) Then
            c = Catalogs.Open(db, Me)
            mConns(db) = c
        End If
        Return c
    End Function

    Private Sub UseDb(ByVal db As String, ByVal announce As Boolean)
        Dim name = Catalogs.Resolve(db)
        If Catalogs.IsOffline(name) Then Throw New TsqlException(942, "Database '" & name & "' cannot be opened because it is offline.", 14)
        Dim old = mDb
        mDb = name
        ConnFor(name)
        If announce Then
            mOut.EnvChange(1, mDb, old)
            mOut.Message(False, 5701, 0, "Changed database context to '" & mDb & "'.")
        End If
    End Sub

    ''' <summary>Runs one statement; returns the row count for DONE, or -1 when there is none.</summary>
    Private Function Execute(ByVal tr As Translator, ByVal s As TSqlStatement, ByVal params As Dictionary(Of String, Object)) As Long
        If TypeOf s Is UseStatement Then UseDb(DirectCast(s, UseStatement).DatabaseName.Value, True) : Return -1
        If TypeOf s Is PredicateSetStatement Then
            Dim p = DirectCast(s, PredicateSetStatement)
            If (p.Options And SetOptions.FmtOnly) <> 0 Then mFmtOnly = p.IsOn
            If (p.Options And SetOptions.NoBrowsetable) <> 0 Then mBrowse = p.IsOn
            If (p.Options And SetOptions.NoCount) <> 0 Then mNoCount = p.IsOn
            Return -1
        End If
        If TypeOf s Is SetCommandStatement OrElse TypeOf s Is SetTransactionIsolationLevelStatement OrElse TypeOf s Is SetOnOffStatement OrElse TypeOf s Is GrantStatement OrElse TypeOf s Is AlterLoginStatement Then Return -1
        If TypeOf s Is BeginTransactionStatement Then Conn().Execute("BEGIN") : mTran = True : Return -1
        If TypeOf s Is CommitTransactionStatement OrElse TypeOf s Is RollbackTransactionStatement Then
            If mTran Then Conn().Execute(If(TypeOf s Is CommitTransactionStatement, "COMMIT", "ROLLBACK"))
            mTran = False
            Return -1
        End If
        If Catalogs.Admin(tr, s, params, Me) Then Return -1
        If mFmtOnly AndAlso Not TypeOf s Is SelectStatement Then Return -1
        If Schema.Ddl(tr, s, Conn()) Then Return -1
        Return Query(tr, s, params)
    End Function

    Private Function Query(ByVal tr As Translator, ByVal s As TSqlStatement, ByVal params As Dictionary(Of String, Object)) As Long
        For Each v In tr.Variables(s)
            If params Is Nothing OrElse Not params.ContainsKey(v) Then Throw New TsqlException(137, "Must declare the scalar variable """ & v & """.", 15)
        Next
        Dim c = Conn()
        Dim sql = tr.EmitStatement(s, Function(t) Schema.ColumnTypes(c, t)).TrimEnd(";"c, " "c)
        Catalogs.FillViews(tr.SystemViews, c)
        TsqlFunction.LastError = Nothing
        Using cmd As New SQLiteCommand(sql, c)
            If params IsNot Nothing Then
                For Each kv In params
                    If Regex.IsMatch(sql, Regex.Escape(kv.Key) & "\b", RegexOptions.IgnoreCase) Then cmd.Parameters.AddWithValue(kv.Key, Catalogs.ToStored(kv.Value))
                Next
            End If
            Using rd = cmd.ExecuteReader()
                If rd.FieldCount = 0 Then
                    rd.Close()
                    Dim n As Long = If(TypeOf s Is InsertStatement OrElse TypeOf s Is UpdateStatement OrElse TypeOf s Is DeleteStatement, c.Changes, -1)
                    If TypeOf s Is InsertStatement Then LastIdentity = Schema.LastIdentity(c, DirectCast(s, InsertStatement), LastIdentity)
                    Return n
                End If
                Return Results.Send(rd, mOut, tr, s, c, mFmtOnly, mBrowse)
            End Using
        End Using
    End Function
End Class
