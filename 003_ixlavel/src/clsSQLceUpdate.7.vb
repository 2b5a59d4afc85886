' Prepares a database schema upgrade by learning what the connected database already contains. The
' constructor first stores its collaborators, then checks that the configured server can be
' reached. In client-server mode it creates the named SQL Server database if it is missing, and
' builds the connection string; that string goes back to the caller and onto db. It then reads
' every table/column pair and every index name into three public dictionaries, which other code
' can read once construction finishes. The class also holds two public cancel flags and a large
' literal of country row tuples.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports ixlavel.clsSQLceUpdate
Imports MySql.Data.MySqlClient


Partial Public Class clsSQLceUpdate
    ''' <summary>
    ''' Mode is chosen only by comparing varSystemDatabaseType with the strings "clientserver" and
    ''' "standalone". sqlServerloc is ByRef and is written only on the client-server path. In
    ''' standalone mode, or after an early exit, the caller's variable keeps whatever it held
    ''' before. sqlceloc is stored as given and is not used again in this constructor.
    ''' </summary>
    Public Sub New(ByVal sqlceloc As String, ByVal db_ As dbComm, ByVal bmoadmin3x_ As clsAdmin3x, ByVal varDatabaseVersion_ As Integer, ByRef sqlServerloc As String)
        ' These assignments come before any check, so an instance whose constructor exits early
        ' still holds db, bmoadmin3x, the version and the file path. The field-initialized
        ' dictionaries also exist in that case, but they stay empty.
        db = db_
        bmoadmin3x = bmoadmin3x_
        varDatabaseVersion = varDatabaseVersion_
        ' Created before the reachability test because the condition on the next statement calls
        ' checkClientServer on this instance.
        string_func_cls = New String_func
        sqlceFileLoc = sqlceloc

        ' VB's And and Or evaluate both operands, so checkClientServer runs even when varServerIP
        ' is empty or the type is "standalone"; only the combined result decides. Example: type
        ' "clientserver" with IP "" gives True Or (whatever the check returns), which is True, so
        ' the message is shown and construction stops. Type "standalone" makes the whole And
        ' False, so the check's result is ignored.
        If bmoadmin3x.varSystemDatabaseType = "clientserver" And (bmoadmin3x.varServerIP = "" Or string_func_cls.checkClientServer(bmoadmin3x.varServerIP) = False) Then
            ' Exit Sub ends only the constructor, and the caller still receives the object. Its
            ' dictionaries are empty and sqlServerloc is left unchanged, so code using this
            ' instance finds no tables, columns or indexes recorded.
            MsgBox("Failed to contact server with given IP")
            Exit Sub
        End If

        ' One command object from db is reused for three jobs: the connection probe, the database
        ' existence count and the CREATE DATABASE. Its Connection is opened and closed around each
        ' use instead of staying open.
        Dim sqlceComm = db.getCmd

        Try
            ' Used purely as a reachability probe; nothing is executed on this open.
            sqlceComm.Connection.Open()
        Catch ex As Exception
            ' In standalone mode an open failure is swallowed and construction continues to the
            ' schema reads. Only client-server mode shows a message and stops here.
            If bmoadmin3x.varSystemDatabaseType = "clientserver" Then
                MsgBox("Failed to connect to server, please check your settings again")
                Exit Sub
            End If
        End Try

        ' The probe connection is closed straight away. The client-server branch reopens it for
        ' its own queries.
        sqlceComm.Connection.Close()

        ' sqlceTblChk receives the column listing and sqlceTblColChk receives the index names.
        ' sqlceCommText is reused for both query texts.
        Dim sqlceTblChk As New DataTable
        Dim sqlceTblColChk As New DataTable
        Dim sqlceCommText As String = ""
        ' The database must exist on the server before the connection string below names it as
        ' Initial Catalog. This whole branch runs before the schema reads that follow it.
        If bmoadmin3x.varSystemDatabaseType = "clientserver" Then
            ' The count of rows in sys.sysdatabases matching the configured name is 0 when the
            ' database is absent and 1 when it is present. The name is passed as a parameter
            ' rather than joined into the text.
            sqlceComm.CommandText = "select count(name) from sys.sysdatabases where name=@dbName;"
            ' If(x, "") turns a Nothing database name into an empty string, so the parameter
            ' always carries a String value.
            sqlceComm.Parameters.AddWithValue("@dbName", If(bmoadmin3x.varServerDBName, ""))
            sqlceComm.Connection.Open()
            ' CInt converts the scalar object returned by the count query into the Integer tested
            ' below.
            Dim dbCheck As Integer = CInt(sqlceComm.ExecuteScalar)
            ' Parameters are cleared before the command text changes. Otherwise the CREATE
            ' DATABASE statement, and any later reuse of this command, would still carry @dbName.
            sqlceComm.Parameters.Clear()
            ' AndAlso short-circuits, so the LocalDB test runs only when the count is 0. The match
            ' is case-insensitive through ToUpper; for example "(localdb)\MSSQLLocalDB" contains
            ' "LOCALDB". For such a server no database is created here, even when the count is 0.
            If dbCheck = 0 AndAlso Not bmoadmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
                ' CREATE DATABASE cannot take its name as a parameter, so the name is built into
                ' the text as a bracketed identifier with each "]" doubled. Example: a name a]b
                ' becomes [a]]b], which SQL Server reads back as a]b.
                sqlceComm.CommandText = "create database [" & If(bmoadmin3x.varServerDBName, "").Replace("]", "]]") & "];"
                ' Runs on the connection opened for the count query, which is still open at this
                ' point.
                sqlceComm.ExecuteNonQuery()
            End If
            ' Reached on both paths of the If above. There is no Try around the count or the
            ' CREATE, so an exception from either leaves the constructor before this Close runs.
            sqlceComm.Connection.Close()

            ' The LocalDB string has no port and always uses catalog welsalix_offline. Any other
            ' server uses SQL Server's "host,port" form, e.g. "Data Source=srv,1433", with the
            ' configured database name.
            If bmoadmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
                ' Because sqlServerloc is ByRef, this assignment reaches the caller's variable.
                ' The credentials come from bmoadmin3x and go into the string as a User Id and
                ' Password pair.
                sqlServerloc = "Data Source=" & bmoadmin3x.varServerIP & ";Initial Catalog=welsalix_offline" & ";User Id=" & bmoadmin3x.varServerUser & ";Password=" & bmoadmin3x.varServerPwd & ";"
            Else
                ' Example: host dbhost, port 1500 and database sales give "Data
                ' Source=dbhost,1500;Initial Catalog=sales;" followed by the user and password
                ' parts. varServerDBName is inserted as stored here, while the existence check
                ' above used the If(...,"") form.
                sqlServerloc = "Data Source=" & bmoadmin3x.varServerIP & "," & bmoadmin3x.varServerPort & ";Initial Catalog=" & bmoadmin3x.varServerDBName & ";User Id=" & bmoadmin3x.varServerUser & ";Password=" & bmoadmin3x.varServerPwd & ";"
            End If
            ' Both of db's location fields receive the same server connection string. In
            ' client-server mode db.sqlceloc therefore holds a SQL Server string, while this
            ' class's sqlceFileLoc keeps the path passed in. Both fields are set before the schema
            ' reads below, which go through db.
            db.sqlServerloc = sqlServerloc
            db.sqlceloc = sqlServerloc
        End If

        ' INFORMATION_SCHEMA.COLUMNS exists in both SQL Server Compact and SQL Server, so one
        ' query serves both modes. It returns one row per column, which means a table name repeats
        ' once for each of its columns.
        sqlceCommText = "select table_name, column_name from Information_SCHEMA.columns"
        ' getAdp receives only the query text; the connection it runs against comes from db.
        Dim sqlceTblDA = db.getAdp(sqlceCommText)
        ' Fill loads every column row into memory at once. The loops further down walk this table
        ' rather than a live reader.
        sqlceTblDA.Fill(sqlceTblChk)


        ' The index catalogs differ between engines. SQL Server Compact exposes
        ' INFORMATION_SCHEMA.INDEXES, whose INDEX_NAME is aliased to name here, so both branches
        ' yield a column called name for the loop below.
        If bmoadmin3x.varSystemDatabaseType = "standalone" Then
            sqlceCommText = "select index_name as name from Information_SCHEMA.INDEXES;"
        ElseIf bmoadmin3x.varSystemDatabaseType = "clientserver" Then
            ' sys.indexes lists heaps as rows with a NULL name. The filter drops them, so no
            ' DBNull value reaches the key-building step, where ToString would turn it into an
            ' empty key.
            sqlceCommText = "select name from sys.INDEXES where name is not null;"
        End If
        ' If varSystemDatabaseType matches neither value, sqlceCommText still holds the column
        ' query at this point, and that query runs again into the second table.
        Dim sqlceTblColDA = db.getAdp(sqlceCommText)
        ' On SQL Server Compact, INFORMATION_SCHEMA.INDEXES returns one row per indexed column. A
        ' multi-column index therefore repeats its name, which the duplicate guard below absorbs.
        sqlceTblColDA.Fill(sqlceTblColChk)

        ' Guards the loop only for readability; iterating an empty Rows collection would add
        ' nothing either way.
        If sqlceTblChk.Rows.Count > 0 Then
            ' Receives TryGetValue's output value, which is never read. TryGetValue serves here
            ' only as an existence test before Add.
            Dim sqlceTblChkTry As String = ""
            For Each dr As DataRow In sqlceTblChk.Rows
                ' Because each table appears once per column, this guard adds each table name only
                ' the first time it is seen. Every value stored is the marker "1". Keys keep the
                ' case the catalog returned, and a Dictionary(Of String, String) built with its
                ' default comparer treats "Orders" and "orders" as different keys.
                If sqlceTables.TryGetValue(dr("table_name"), sqlceTblChkTry) = False Then
                    ' dr("table_name") is an Object that is converted to the String key on Add. A
                    ' repeated name never reaches this line, so Add cannot throw a duplicate-key
                    ' error.
                    sqlceTables.Add(dr("table_name"), "1")
                End If
                ' The key joins table and column with an underscore; table customer and column
                ' phone give "customer_phone". Different pairs can collide: table a_b with column
                ' c and table a with column b_c both give "a_b_c". The guard then keeps the second
                ' from throwing, and one entry stands for both.
                If sqlceTableColumns.TryGetValue(dr("table_name") & "_" & dr("column_name"), sqlceTblChkTry) = False Then
                    ' Each key added here holds the marker "1". Entries are only added, never
                    ' removed, during construction.
                    sqlceTableColumns.Add(dr("table_name") & "_" & dr("column_name"), "1")
                End If
            Next
        End If

        ' Index names are collected separately from the column listing and are not linked to any
        ' table.
        If sqlceTblColChk.Rows.Count > 0 Then
            ' Like sqlceTblChkTry, this only receives TryGetValue's output and is not read.
            Dim sqlceTblColChkTry As String = ""
            For Each dr As DataRow In sqlceTblColChk.Rows
                ' Names are lower-cased before the lookup, so this dictionary must be queried with
                ' lower-case names. Example: IX_Orders_Date is stored as "ix_orders_date". Names
                ' that differ only in case, or that repeat across tables or across the columns of
                ' one index, merge into a single entry instead of causing a duplicate-key error.
                If sqlceIndexes.TryGetValue(dr("name").ToString.ToLower, sqlceTblColChkTry) = False Then
                    ' ToString is applied again for the key, so the key and the lookup value above
                    ' are built the same way.
                    sqlceIndexes.Add(dr("name").ToString.ToLower, "1")
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so all four dictionaries exist even when
    ''' construction stops early. This one is keyed by table name as returned by the catalog, and
    ''' each value is "1".
    ''' </summary>
    Public sqlceTables As New Dictionary(Of String, String)
    ''' <summary>
    ''' Keyed by table name, an underscore and column name, for example "customer_phone", with each
    ''' value "1". It is filled only from the column listing in the constructor.
    ''' </summary>
    Public sqlceTableColumns As New Dictionary(Of String, String)
    ''' <summary>
    ''' Keyed by lower-cased index name with each value "1". Table names play no part in the key.
    ''' </summary>
    Public sqlceIndexes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Not filled by the constructor, so it starts empty.
    ''' </summary>
    Public sqlceFieldLength As New Dictionary(Of String, String)
    ''' <summary>
    ''' Starts False and is neither read nor set in this constructor.
    ''' </summary>
    Public cancelUpdate As Boolean = False
    ''' <summary>
    ''' Starts False; the constructor does not touch it either.
    ''' </summary>
    Public cancelUpdateComplete As Boolean = False
    ''' <summary>
    ''' Each fragment starts with "VALUES (" and holds 15 values in the same order: a numeric id, a
    ''' two-letter code, two fields, a name, a capital, a region, a currency name, a currency code,
    ''' a four-place decimal, an integer and four NULLs. Fragments are joined by a comma, sometimes
    ''' followed by a space, and the whole string ends with ";". Rows follow the two-letter codes
    ''' alphabetically, so id 243 sits between 66 and 67. Apostrophes are left out of text values,
    ''' as in 'Cote dIvoire' and 'NDjamena', since one would end the quoted literal. Row 153 fills
    ''' its third and fourth fields and carries 1.0000 where nearby rows have NULL, NULL and 0.0000.
    ''' </summary>
    Public insertCountry As String = "VALUES (1, 'AD', NULL, NULL, 'Andorra', 'Andorra la Vella', 'Europe', 'Euro', 'EUR', 0.0000, 67627, NULL, NULL, NULL, NULL), VALUES (2, 'AE', NULL, NULL, 'United Arab Emirates', 'Abu Dhabi', 'Middle East', 'UAE Dirham', 'AED', 0.0000, 2407460, NULL, NULL, NULL, NULL), VALUES (3, 'AF', NULL, NULL, 'Afghanistan', 'Kabul', 'Asia', 'Afghani', 'AFA', 0.0000, 26813057, NULL, NULL, NULL, NULL), VALUES (4, 'AG', NULL, NULL, 'Antigua and Barbuda', 'Saint Johns', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 66970, NULL, NULL, NULL, NULL)," &
                                     "VALUES (5, 'AI', NULL, NULL, 'Anguilla', 'The Valley', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 12132, NULL, NULL, NULL, NULL)," &
                                     "VALUES (6, 'AL', NULL, NULL, 'Albania', 'Tirana', 'Europe', 'Lek', 'ALL', 0.0000, 3510484, NULL, NULL, NULL, NULL)," &
                                     "VALUES (7, 'AM', NULL, NULL, 'Armenia', 'Yerevan', 'Commonwealth of Independent States', 'Armenian Dram', 'AMD', 0.0000, 3336100, NULL, NULL, NULL, NULL)," &
                                     "VALUES (8, 'AN', NULL, NULL, 'Netherlands Antilles', 'Willemstad', 'Central America and the Caribbean', 'Netherlands Antillean guilder', 'ANG', 0.0000, 212226, NULL, NULL, NULL, NULL)," &
                                     "VALUES (9, 'AO', NULL, NULL, 'Angola', 'Luanda', 'Africa', 'Kwanza', 'AOA', 0.0000, 10366031, NULL, NULL, NULL, NULL)," &
                                     "VALUES (10, 'AQ', NULL, NULL, 'Antarctica', '--', 'Antarctic Region', '', '', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (11, 'AR', NULL, NULL, 'Argentina', 'Buenos Aires', 'South America', 'Argentine Peso', 'ARS', 0.0000, 37384816, NULL, NULL, NULL, NULL)," &
                                     "VALUES (12, 'AS', NULL, NULL, 'American Samoa', 'Pago Pago', 'Oceania', 'US Dollar', 'USD', 0.0000, 67084, NULL, NULL, NULL, NULL)," &
                                     "VALUES (13, 'AT', NULL, NULL, 'Austria', 'Vienna', 'Europe', 'Euro', 'EUR', 0.0000, 8150835, NULL, NULL, NULL, NULL)," &
                                     "VALUES (14, 'AU', NULL, NULL, 'Australia', 'Canberra', 'Oceania', 'Australian dollar', 'AUD', 0.0000, 19357594, NULL, NULL, NULL, NULL)," &
                                     "VALUES (15, 'AW', NULL, NULL, 'Aruba', 'Oranjestad', 'Central America and the Caribbean', 'Aruban Guilder', 'AWG', 0.0000, 70007, NULL, NULL, NULL, NULL)," &
                                     "VALUES (16, 'AZ', NULL, NULL, 'Azerbaijan', 'Baku (Baki)', 'Commonwealth of Independent States', 'Azerbaijani Manat', 'AZM', 0.0000, 7771092, NULL, NULL, NULL, NULL)," &
                                     "VALUES (17, 'BA', NULL, NULL, 'Bosnia and Herzegovina', 'Sarajevo', 'Bosnia and Herzegovina, Europe', 'Convertible Marka', 'BAM', 0.0000, 3922205, NULL, NULL, NULL, NULL), " &
                                     "VALUES (18, 'BB', NULL, NULL, 'Barbados', 'Bridgetown', 'Central America and the Caribbean', 'Barbados Dollar', 'BBD', 0.0000, 275330, NULL, NULL, NULL, NULL)," &
                                     "VALUES (19, 'BD', NULL, NULL, 'Bangladesh', 'Dhaka', 'Asia', 'Taka', 'BDT', 0.0000, 131269860, NULL, NULL, NULL, NULL)," &
                                     "VALUES (20, 'BE', NULL, NULL, 'Belgium', 'Brussels', 'Europe', 'Euro', 'EUR', 0.0000, 10258762, NULL, NULL, NULL, NULL)," &
                                     "VALUES (21, 'BF', NULL, NULL, 'Burkina Faso', 'Ouagadougou', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 12272289, NULL, NULL, NULL, NULL)," &
                                     "VALUES (22, 'BG', NULL, NULL, 'Bulgaria', 'Sofia', 'Europe', 'Lev', 'BGL', 0.0000, 7707495, NULL, NULL, NULL, NULL)," &
                                     "VALUES (23, 'BH', NULL, NULL, 'Bahrain', 'Manama', 'Middle East', 'Bahraini Dinar', 'BHD', 0.0000, 645361, NULL, NULL, NULL, NULL)," &
                                     "VALUES (24, 'BI', NULL, NULL, 'Burundi', 'Bujumbura', 'Africa', 'Burundi Franc', 'BIF', 0.0000, 6223897, NULL, NULL, NULL, NULL)," &
                                     "VALUES (25, 'BJ', NULL, NULL, 'Benin', 'Porto-Novo', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 6590782, NULL, NULL, NULL, NULL)," &
                                     "VALUES (26, 'BM', NULL, NULL, 'Bermuda', 'Hamilton', 'North America', 'Bermudian Dollar', 'BMD', 0.0000, 63503, NULL, NULL, NULL, NULL)," &
                                     "VALUES (27, 'BN', NULL, NULL, 'Brunei Darussalam', 'Bandar Seri Begawan', 'Southeast Asia', 'Brunei Dollar', 'BND', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (28, 'BO', NULL, NULL, 'Bolivia', 'La Paz /Sucre', 'South America', 'Boliviano', 'BOB', 0.0000, 8300463, NULL, NULL, NULL, NULL)," &
                                     "VALUES (29, 'BR', NULL, NULL, 'Brazil', 'Brasilia', 'South America', 'Brazilian Real', 'BRL', 0.0000, 174468575, NULL, NULL, NULL, NULL)," &
                                     "VALUES (30, 'BS', NULL, NULL, 'The Bahamas', 'Nassau', 'Central America and the Caribbean', 'Bahamian Dollar', 'BSD', 0.0000, 297852, NULL, NULL, NULL, NULL)," &
                                     "VALUES (31, 'BT', NULL, NULL, 'Bhutan', 'Thimphu', 'Asia', 'Ngultrum', 'BTN', 0.0000, 2049412, NULL, NULL, NULL, NULL)," &
                                     "VALUES (32, 'BV', NULL, NULL, 'Bouvet Island', '--', 'Antarctic Region', 'Norwegian Krone', 'NOK', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (33, 'BW', NULL, NULL, 'Botswana', 'Gaborone', 'Africa', 'Pula', 'BWP', 0.0000, 1586119, NULL, NULL, NULL, NULL)," &
                                     "VALUES (34, 'BY', NULL, NULL, 'Belarus', 'Minsk', 'Commonwealth of Independent States', 'Belarussian Ruble', 'BYR', 0.0000, 10350194, NULL, NULL, NULL, NULL)," &
                                     "VALUES (35, 'BZ', NULL, NULL, 'Belize', 'Belmopan', 'Central America and the Caribbean', 'Belize Dollar', 'BZD', 0.0000, 256062, NULL, NULL, NULL, NULL)," &
                                     "VALUES (36, 'CA', NULL, NULL, 'Canada', 'Ottawa', 'North America', 'Canadian Dollar', 'CAD', 0.0000, 31592805, NULL, NULL, NULL, NULL)," &
                                     "VALUES (37, 'CC', NULL, NULL, 'Cocos (Keeling) Islands', 'West Island', 'Southeast Asia', 'Australian Dollar', 'AUD', 0.0000, 633, NULL, NULL, NULL, NULL)," &
                                     "VALUES (38, 'CD', NULL, NULL, 'Congo, Democratic Republic of the', 'Kinshasa', 'Africa', 'Franc Congolais', 'CDF', 0.0000, 53624718, NULL, NULL, NULL, NULL)," &
                                     "VALUES (39, 'CF', NULL, NULL, 'Central African Republic', 'Bangui', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 3576884, NULL, NULL, NULL, NULL)," &
                                     "VALUES (40, 'CG', NULL, NULL, 'Congo, Republic of the', 'Brazzaville', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 2894336, NULL, NULL, NULL, NULL)," &
                                     "VALUES (41, 'CH', NULL, NULL, 'Switzerland', 'Bern', 'Europe', 'Swiss Franc', 'CHF', 0.0000, 7283274, NULL, NULL, NULL, NULL)," &
                                     "VALUES (42, 'CI', NULL, NULL, 'Cote dIvoire', 'Yamoussoukro', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 16393221, NULL, NULL, NULL, NULL)," &
                                     "VALUES (43, 'CK', NULL, NULL, 'Cook Islands', 'Avarua', 'Oceania', 'New Zealand Dollar', 'NZD', 0.0000, 20611, NULL, NULL, NULL, NULL)," &
                                     "VALUES (44, 'CL', NULL, NULL, 'Chile', 'Santiago', 'South America', 'Chilean Peso', 'CLP', 0.0000, 15328467, NULL, NULL, NULL, NULL)," &
                                     "VALUES (45, 'CM', NULL, NULL, 'Cameroon', 'Yaounde', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 15803220, NULL, NULL, NULL, NULL)," &
                                     "VALUES (46, 'CN', NULL, NULL, 'China', 'Beijing', 'Asia', 'Chinese Yuan Renminbi', 'RMB', 0.0000, 1273111290, NULL, NULL, NULL, NULL)," &
                                     "VALUES (47, 'CO', NULL, NULL, 'Colombia', 'Bogota', 'South America, Central America and the Caribbean', 'Colombian Peso', 'COP', 0.0000, 40349388, NULL, NULL, NULL, NULL)," &
                                     "VALUES (48, 'CR', NULL, NULL, 'Costa Rica', 'San Jose', 'Central America and the Caribbean', 'Costa Rican Colon', 'CRC', 0.0000, 3773057, NULL, NULL, NULL, NULL)," &
                                     "VALUES (49, 'CU', NULL, NULL, 'Cuba', 'Havana', 'Central America and the Caribbean', 'Cuban Peso', 'CUP', 0.0000, 11184023, NULL, NULL, NULL, NULL)," &
                                     "VALUES (50, 'CV', NULL, NULL, 'Cape Verde', 'Praia', 'World', 'Cape Verdean Escudo', 'CVE', 0.0000, 405163, NULL, NULL, NULL, NULL)," &
                                     "VALUES (51, 'CX', NULL, NULL, 'Christmas Island', 'The Settlement', 'Southeast Asia', 'Australian Dollar', 'AUD', 0.0000, 2771, NULL, NULL, NULL, NULL), " &
                                     "VALUES (52, 'CY', NULL, NULL, 'Cyprus', 'Nicosia', 'Middle East', 'Cyprus Pound', 'CYP', 0.0000, 762887, NULL, NULL, NULL, NULL)," &
                                     "VALUES (53, 'CZ', NULL, NULL, 'Czech Republic', 'Prague', 'Europe', 'Czech Koruna', 'CZK', 0.0000, 10264212, NULL, NULL, NULL, NULL)," &
                                     "VALUES (54, 'DE', NULL, NULL, 'Germany', 'Berlin', 'Europe', 'Euro', 'EUR', 0.0000, 83029536, NULL, NULL, NULL, NULL)," &
                                     "VALUES (55, 'DJ', NULL, NULL, 'Djibouti', 'Djibouti', 'Africa', 'Djibouti Franc', 'DJF', 0.0000, 460700, NULL, NULL, NULL, NULL)," &
                                     "VALUES (56, 'DK', NULL, NULL, 'Denmark', 'Copenhagen', 'Europe', 'Danish Krone', 'DKK', 0.0000, 5352815, NULL, NULL, NULL, NULL)," &
                                     "VALUES (57, 'DM', NULL, NULL, 'Dominica', 'Roseau', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 70786, NULL, NULL, NULL, NULL)," &
                                     "VALUES (58, 'DO', NULL, NULL, 'Dominican Republic', 'Santo Domingo', 'Central America and the Caribbean', 'Dominican Peso', 'DOP', 0.0000, 8581477, NULL, NULL, NULL, NULL)," &
                                     "VALUES (59, 'DZ', NULL, NULL, 'Algeria', 'Algiers', 'Africa', 'Algerian Dinar', 'DZD', 0.0000, 31736053, NULL, NULL, NULL, NULL)," &
                                     "VALUES (60, 'EC', NULL, NULL, 'Ecuador', 'Quito', 'South America', 'US dollar', 'USD', 0.0000, 13183978, NULL, NULL, NULL, NULL)," &
                                     "VALUES (61, 'EE', NULL, NULL, 'Estonia', 'Tallinn', 'Europe', 'Kroon', 'EEK', 0.0000, 1423316, NULL, NULL, NULL, NULL)," &
                                     "VALUES (62, 'EG', NULL, NULL, 'Egypt', 'Cairo', 'Africa', 'Egyptian Pound', 'EGP', 0.0000, 69536644, NULL, NULL, NULL, NULL)," &
                                     "VALUES (63, 'EH', NULL, NULL, 'Western Sahara', '--', 'Africa', 'Moroccan Dirham', 'MAD', 0.0000, 250559, NULL, NULL, NULL, NULL)," &
                                     "VALUES (64, 'ER', NULL, NULL, 'Eritrea', 'Asmara', 'Africa', 'Nakfa', 'ERN', 0.0000, 4298269, NULL, NULL, NULL, NULL)," &
                                     "VALUES (65, 'ES', NULL, NULL, 'Spain', 'Madrid', 'Europe', 'Euro', 'EUR', 0.0000, 40037995, NULL, NULL, NULL, NULL)," &
                                     "VALUES (66, 'ET', NULL, NULL, 'Ethiopia', 'Addis Ababa', 'Africa', 'Ethiopian Birr', 'ETB', 0.0000, 65891874, NULL, NULL, NULL, NULL)," &
                                     "VALUES (243, 'EU', NULL, NULL, 'European Communities', '--', 'Europe', 'Euro', 'EUR', 0.0000, 507890191, NULL, NULL, NULL, NULL)," &
                                     "VALUES (67, 'FI', NULL, NULL, 'Finland', 'Helsinki', 'Europe', 'Euro', 'EUR', 0.0000, 5175783, NULL, NULL, NULL, NULL)," &
                                     "VALUES (68, 'FJ', NULL, NULL, 'Fiji', 'Suva', 'Oceania', 'Fijian Dollar', 'FJD', 0.0000, 844330, NULL, NULL, NULL, NULL)," &
                                     "VALUES (69, 'FK', NULL, NULL, 'Falkland Islands (Islas Malvinas)', 'Stanley', 'South America', 'Falkland Islands Pound', 'FKP', 0.0000, 2895, NULL, NULL, NULL, NULL)," &
                                     "VALUES (70, 'FM', NULL, NULL, 'Micronesia, Federated States of', 'Palikir', 'Oceania', 'US dollar', 'USD', 0.0000, 134597, NULL, NULL, NULL, NULL)," &
                                     "VALUES (71, 'FO', NULL, NULL, 'Faroe Islands', 'Torshavn', 'Europe', 'Danish Krone', 'DKK', 0.0000, 45661, NULL, NULL, NULL, NULL)," &
                                     "VALUES (72, 'FR', NULL, NULL, 'France', 'Paris', 'Europe', 'Euro', 'EUR', 0.0000, 59551227, NULL, NULL, NULL, NULL)," &
                                     "VALUES (73, 'FX', NULL, NULL, 'France, Metropolitan', '--', '', 'Euro', 'EUR', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (74, 'GA', NULL, NULL, 'Gabon', 'Libreville', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 1221175, NULL, NULL, NULL, NULL)," &
                                     "VALUES (75, 'GD', NULL, NULL, 'Grenada', 'Saint Georges', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 89227, NULL, NULL, NULL, NULL)," &
                                     "VALUES (76, 'GE', NULL, NULL, 'Georgia', 'Tbilisi', 'Commonwealth of Independent States', 'Lari', 'GEL', 0.0000, 4989285, NULL, NULL, NULL, NULL)," &
                                     "VALUES (77, 'GF', NULL, NULL, 'French Guiana', 'Cayenne', 'South America', 'Euro', 'EUR', 0.0000, 177562, NULL, NULL, NULL, NULL)," &
                                     "VALUES (78, 'GG', NULL, NULL, 'Guernsey', 'Saint Peter Port', 'Europe', 'Pound Sterling', 'GBP', 0.0000, 64342, NULL, NULL, NULL, NULL)," &
                                     "VALUES (79, 'GH', NULL, NULL, 'Ghana', 'Accra', 'Africa', 'Cedi', 'GHC', 0.0000, 19894014, NULL, NULL, NULL, NULL)," &
                                     "VALUES (80, 'GI', NULL, NULL, 'Gibraltar', 'Gibraltar', 'Europe', 'Gibraltar Pound', 'GIP', 0.0000, 27649, NULL, NULL, NULL, NULL)," &
                                     "VALUES (81, 'GL', NULL, NULL, 'Greenland', 'Nuuk', 'Arctic Region', 'Danish Krone', 'DKK', 0.0000, 56352, NULL, NULL, NULL, NULL)," &
                                     "VALUES (82, 'GM', NULL, NULL, 'The Gambia', 'Banjul', 'Africa', 'Dalasi', 'GMD', 0.0000, 1411205, NULL, NULL, NULL, NULL)," &
                                     "VALUES (83, 'GN', NULL, NULL, 'Guinea', 'Conakry', 'Africa', 'Guinean Franc', 'GNF', 0.0000, 7613870, NULL, NULL, NULL, NULL)," &
                                     "VALUES (84, 'GP', NULL, NULL, 'Guadeloupe', 'Basse-Terre', 'Central America and the Caribbean', 'Euro', 'EUR', 0.0000, 431170, NULL, NULL, NULL, NULL)," &
                                     "VALUES (85, 'GQ', NULL, NULL, 'Equatorial Guinea', 'Malabo', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 486060, NULL, NULL, NULL, NULL)," &
                                     "VALUES (86, 'GR', NULL, NULL, 'Greece', 'Athens', 'Europe', 'Euro', 'EUR', 0.0000, 10623835, NULL, NULL, NULL, NULL)," &
                                     "VALUES (87, 'GS', NULL, NULL, 'South Georgia', '--', 'Antarctic Region', 'Pound Sterling', 'GBP', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (88, 'GT', NULL, NULL, 'Guatemala', 'Guatemala', 'Central America and the Caribbean', 'Quetzal', 'GTQ', 0.0000, 12974361, NULL, NULL, NULL, NULL)," &
                                     "VALUES (89, 'GU', NULL, NULL, 'Guam', 'Hagatna', 'Oceania', 'US Dollar', 'USD', 0.0000, 157557, NULL, NULL, NULL, NULL)," &
                                     "VALUES (90, 'GW', NULL, NULL, 'Guinea-Bissau', 'Bissau', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 1315822, NULL, NULL, NULL, NULL), " &
                                     "VALUES (91, 'GY', NULL, NULL, 'Guyana', 'Georgetown', 'South America', 'Guyana Dollar', 'GYD', 0.0000, 697181, NULL, NULL, NULL, NULL)," &
                                     "VALUES (92, 'HK', NULL, NULL, 'Hong Kong (SAR)', 'Hong Kong', 'Southeast Asia', 'Hong Kong Dollar', 'HKD', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (93, 'HM', NULL, NULL, 'Heard Island and McDonald Islands', '--', 'Antarctic Region', 'Australian Dollar', 'AUD', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (94, 'HN', NULL, NULL, 'Honduras', 'Tegucigalpa', 'Central America and the Caribbean', 'Lempira', 'HNL', 0.0000, 6406052, NULL, NULL, NULL, NULL)," &
                                     "VALUES (95, 'HR', NULL, NULL, 'Croatia', 'Zagreb', 'Europe', 'Kuna', 'HRK', 0.0000, 4334142, NULL, NULL, NULL, NULL)," &
                                     "VALUES (96, 'HT', NULL, NULL, 'Haiti', 'Port-au-Prince', 'Central America and the Caribbean', 'Gourde', 'HTG', 0.0000, 6964549, NULL, NULL, NULL, NULL)," &
                                     "VALUES (97, 'HU', NULL, NULL, 'Hungary', 'Budapest', 'Europe', 'Forint', 'HUF', 0.0000, 10106017, NULL, NULL, NULL, NULL)," &
                                     "VALUES (98, 'ID', NULL, NULL, 'Indonesia', 'Jakarta', 'Southeast Asia', 'Rupiah', 'IDR', 0.0000, 228437870, NULL, NULL, NULL, NULL)," &
                                     "VALUES (99, 'IE', NULL, NULL, 'Ireland', 'Dublin', 'Europe', 'Euro', 'EUR', 0.0000, 3840838, NULL, NULL, NULL, NULL)," &
                                     "VALUES (100, 'IL', NULL, NULL, 'Israel', 'Jerusalem', 'Middle East', 'New Israeli Sheqel', 'ILS', 0.0000, 5938093, NULL, NULL, NULL, NULL)," &
                                     "VALUES (101, 'IM', NULL, NULL, 'Man, Isle of', 'Douglas', 'Europe', 'Pound Sterling', 'GBP', 0.0000, 73489, NULL, NULL, NULL, NULL)," &
                                     "VALUES (102, 'IN', NULL, NULL, 'India', 'New Delhi', 'Asia', 'Indian Rupee', 'INR', 0.0000, 1029991145, NULL, NULL, NULL, NULL)," &
                                     "VALUES (103, 'IO', NULL, NULL, 'British Indian Ocean Territory', '--', 'World', 'US Dollar', 'USD', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (104, 'IQ', NULL, NULL, 'Iraq', 'Baghdad', 'Middle East', 'Iraqi Dinar', 'IQD', 0.0000, 23331985, NULL, NULL, NULL, NULL)," &
                                     "VALUES (105, 'IR', NULL, NULL, 'Iran', 'Tehran', 'Middle East', 'Iranian Rial', 'IRR', 0.0000, 66128965, NULL, NULL, NULL, NULL)," &
                                     "VALUES (106, 'IS', NULL, NULL, 'Iceland', 'Reykjavik', 'Arctic Region', 'Iceland Krona', 'ISK', 0.0000, 277906, NULL, NULL, NULL, NULL)," &
                                     "VALUES (107, 'IT', NULL, NULL, 'Italy', 'Rome', 'Europe', 'Euro', 'EUR', 0.0000, 57679825, NULL, NULL, NULL, NULL)," &
                                     "VALUES (108, 'JE', NULL, NULL, 'Jersey', 'Saint Helier', 'Europe', 'Pound Sterling', 'GBP', 0.0000, 89361, NULL, NULL, NULL, NULL)," &
                                     "VALUES (109, 'JM', NULL, NULL, 'Jamaica', 'Kingston', 'Central America and the Caribbean', 'Jamaican dollar', 'JMD', 0.0000, 2665636, NULL, NULL, NULL, NULL)," &
                                     "VALUES (110, 'JO', NULL, NULL, 'Jordan', 'Amman', 'Middle East', 'Jordanian Dinar', 'JOD', 0.0000, 5153378, NULL, NULL, NULL, NULL)," &
                                     "VALUES (111, 'JP', NULL, NULL, 'Japan', 'Tokyo', 'Asia', 'Yen', 'JPY', 0.0000, 126771662, NULL, NULL, NULL, NULL)," &
                                     "VALUES (112, 'KE', NULL, NULL, 'Kenya', 'Nairobi', 'Africa', 'Kenyan shilling', 'KES', 0.0000, 30765916, NULL, NULL, NULL, NULL)," &
                                     "VALUES (113, 'KG', NULL, NULL, 'Kyrgyzstan', 'Bishkek', 'Commonwealth of Independent States', 'Som', 'KGS', 0.0000, 4753003, NULL, NULL, NULL, NULL)," &
                                     "VALUES (114, 'KH', NULL, NULL, 'Cambodia', 'Phnom Penh', 'Southeast Asia', 'Riel', 'KHR', 0.0000, 12491501, NULL, NULL, NULL, NULL)," &
                                     "VALUES (115, 'KI', NULL, NULL, 'Kiribati', 'Tarawa', 'Oceania', 'Australian dollar', 'AUD', 0.0000, 94149, NULL, NULL, NULL, NULL)," &
                                     "VALUES (116, 'KM', NULL, NULL, 'Comoros', 'Moroni', 'Africa', 'Comoro Franc', 'KMF', 0.0000, 596202, NULL, NULL, NULL, NULL)," &
                                     "VALUES (117, 'KN', NULL, NULL, 'Saint Kitts and Nevis', 'Basseterre', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 38756, NULL, NULL, NULL, NULL)," &
                                     "VALUES (118, 'KP', NULL, NULL, 'Korea, North', 'Pyongyang', 'Asia', 'North Korean Won', 'KPW', 0.0000, 21968228, NULL, NULL, NULL, NULL)," &
                                     "VALUES (119, 'KR', NULL, NULL, 'Korea, South', 'Seoul', 'Asia', 'Won', 'KRW', 0.0000, 47904370, NULL, NULL, NULL, NULL)," &
                                     "VALUES (120, 'KW', NULL, NULL, 'Kuwait', 'Kuwait', 'Middle East', 'Kuwaiti Dinar', 'KWD', 0.0000, 2041961, NULL, NULL, NULL, NULL)," &
                                     "VALUES (121, 'KY', NULL, NULL, 'Cayman Islands', 'George Town', 'Central America and the Caribbean', 'Cayman Islands Dollar', 'KYD', 0.0000, 35527, NULL, NULL, NULL, NULL)," &
                                     "VALUES (122, 'KZ', NULL, NULL, 'Kazakhstan', 'Astana', 'Commonwealth of Independent States', 'Tenge', 'KZT', 0.0000, 16731303, NULL, NULL, NULL, NULL)," &
                                     "VALUES (123, 'LA', NULL, NULL, 'Laos', 'Vientiane', 'Southeast Asia', 'Kip', 'LAK', 0.0000, 5635967, NULL, NULL, NULL, NULL)," &
                                     "VALUES (124, 'LB', NULL, NULL, 'Lebanon', 'Beirut', 'Middle East', 'Lebanese Pound', 'LBP', 0.0000, 3627774, NULL, NULL, NULL, NULL)," &
                                     "VALUES (125, 'LC', NULL, NULL, 'Saint Lucia', 'Castries', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 158178, NULL, NULL, NULL, NULL)," &
                                     "VALUES (126, 'LI', NULL, NULL, 'Liechtenstein', 'Vaduz', 'Europe', 'Swiss Franc', 'CHF', 0.0000, 32528, NULL, NULL, NULL, NULL)," &
                                     "VALUES (127, 'LK', NULL, NULL, 'Sri Lanka', 'Colombo', 'Asia', 'Sri Lanka Rupee', 'LKR', 0.0000, 19408635, NULL, NULL, NULL, NULL)," &
                                     "VALUES (128, 'LR', NULL, NULL, 'Liberia', 'Monrovia', 'Africa', 'Liberian Dollar', 'LRD', 0.0000, 3225837, NULL, NULL, NULL, NULL)," &
                                     "VALUES (129, 'LS', NULL, NULL, 'Lesotho', 'Maseru', 'Africa', 'Loti', 'LSL', 0.0000, 2177062, NULL, NULL, NULL, NULL)," &
                                     "VALUES (130, 'LT', NULL, NULL, 'Lithuania', 'Vilnius', 'Europe', 'Lithuanian Litas', 'LTL', 0.0000, 3610535, NULL, NULL, NULL, NULL)," &
                                     "VALUES (131, 'LU', NULL, NULL, 'Luxembourg', 'Luxembourg', 'Europe', 'Euro', 'EUR', 0.0000, 442972, NULL, NULL, NULL, NULL)," &
                                     "VALUES (132, 'LV', NULL, NULL, 'Latvia', 'Riga', 'Europe', 'Latvian Lats', 'LVL', 0.0000, 2385231, NULL, NULL, NULL, NULL)," &
                                     "VALUES (133, 'LY', NULL, NULL, 'Libya', 'Tripoli', 'Africa', 'Libyan Dinar', 'LYD', 0.0000, 5240599, NULL, NULL, NULL, NULL)," &
                                     "VALUES (134, 'MA', NULL, NULL, 'Morocco', 'Rabat', 'Africa', 'Moroccan Dirham', 'MAD', 0.0000, 30645305, NULL, NULL, NULL, NULL)," &
                                     "VALUES (135, 'MC', NULL, NULL, 'Monaco', 'Monaco', 'Europe', 'Euro', 'EUR', 0.0000, 31842, NULL, NULL, NULL, NULL)," &
                                     "VALUES (136, 'MD', NULL, NULL, 'Moldova', 'Chisinau', 'Commonwealth of Independent States', 'Moldovan Leu', 'MDL', 0.0000, 4431570, NULL, NULL, NULL, NULL)," &
                                     "VALUES (137, 'MG', NULL, NULL, 'Madagascar', 'Antananarivo', 'Africa', 'Malagasy Franc', 'MGF', 0.0000, 15982563, NULL, NULL, NULL, NULL)," &
                                     "VALUES (138, 'MH', NULL, NULL, 'Marshall Islands', 'Majuro', 'Oceania', 'US dollar', 'USD', 0.0000, 70822, NULL, NULL, NULL, NULL)," &
                                     "VALUES (139, 'MK', NULL, NULL, 'Macedonia', 'Skopje', 'Europe', 'Denar', 'MKD', 0.0000, 2046209, NULL, NULL, NULL, NULL)," &
                                     "VALUES (140, 'ML', NULL, NULL, 'Mali', 'Bamako', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 11008518, NULL, NULL, NULL, NULL), " &
                                     "VALUES (141, 'MM', NULL, NULL, 'Myanmar', 'Rangoon', 'Southeast Asia', 'kyat', 'MMK', 0.0000, 41994678, NULL, NULL, NULL, NULL)," &
                                     "VALUES (142, 'MN', NULL, NULL, 'Mongolia', 'Ulaanbaatar', 'Asia', 'Tugrik', 'MNT', 0.0000, 2654999, NULL, NULL, NULL, NULL)," &
                                     "VALUES (143, 'MO', NULL, NULL, 'Macao', 'Macao', 'Southeast Asia', 'Pataca', 'MOP', 0.0000, 453733, NULL, NULL, NULL, NULL)," &
                                     "VALUES (144, 'MP', NULL, NULL, 'Northern Mariana Islands', 'Saipan', 'Oceania', 'US Dollar', 'USD', 0.0000, 74612, NULL, NULL, NULL, NULL)," &
                                     "VALUES (145, 'MQ', NULL, NULL, 'Martinique', 'Fort-de-France', 'Central America and the Caribbean', 'Euro', 'EUR', 0.0000, 418454, NULL, NULL, NULL, NULL)," &
                                     "VALUES (146, 'MR', NULL, NULL, 'Mauritania', 'Nouakchott', 'Africa', 'Ouguiya', 'MRO', 0.0000, 2747312, NULL, NULL, NULL, NULL)," &
                                     "VALUES (147, 'MS', NULL, NULL, 'Montserrat', 'Plymouth', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 7574, NULL, NULL, NULL, NULL)," &
                                     "VALUES (148, 'MT', NULL, NULL, 'Malta', 'Valletta', 'Europe', 'Maltese Lira', 'MTL', 0.0000, 394583, NULL, NULL, NULL, NULL), " &
                                     "VALUES (149, 'MU', NULL, NULL, 'Mauritius', 'Port Louis', 'World', 'Mauritius Rupee', 'MUR', 0.0000, 1189825, NULL, NULL, NULL, NULL)," &
                                     "VALUES (150, 'MV', NULL, NULL, 'Maldives', 'Male', 'Asia', 'Rufiyaa', 'MVR', 0.0000, 310764, NULL, NULL, NULL, NULL)," &
                                     "VALUES (151, 'MW', NULL, NULL, 'Malawi', 'Lilongwe', 'Africa', 'Kwacha', 'MWK', 0.0000, 10548250, NULL, NULL, NULL, NULL)," &
                                     "VALUES (152, 'MX', NULL, NULL, 'Mexico', 'Mexico', 'North America', 'Mexican Peso', 'MXN', 0.0000, 101879171, NULL, NULL, NULL, NULL)," &
                                     "VALUES (153, 'MY', '/[^\\d]([0-9]{5})[^\\d]/is', 7, 'Malaysia', 'Kuala Lumpur', 'Southeast Asia', 'Malaysian Ringgit', 'MYR', 1.0000, 22229040, NULL, NULL, NULL, NULL)," &
                                     "VALUES (154, 'MZ', NULL, NULL, 'Mozambique', 'Maputo', 'Africa', 'Metical', 'MZM', 0.0000, 19371057, NULL, NULL, NULL, NULL)," &
                                     "VALUES (155, 'NA', NULL, NULL, 'Namibia', 'Windhoek', 'Africa', 'Namibian Dollar', 'NAD', 0.0000, 1797677, NULL, NULL, NULL, NULL)," &
                                     "VALUES (156, 'NC', NULL, NULL, 'New Caledonia', 'Noumea', 'Oceania', 'CFP Franc', 'XPF', 0.0000, 204863, NULL, NULL, NULL, NULL)," &
                                     "VALUES (157, 'NE', NULL, NULL, 'Niger', 'Niamey', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 10355156, NULL, NULL, NULL, NULL)," &
                                     "VALUES (158, 'NF', NULL, NULL, 'Norfolk Island', 'Kingston', 'Oceania', 'Australian Dollar', 'AUD', 0.0000, 1879, NULL, NULL, NULL, NULL)," &
                                     "VALUES (159, 'NG', NULL, NULL, 'Nigeria', 'Abuja', 'Africa', 'Naira', 'NGN', 0.0000, 126635626, NULL, NULL, NULL, NULL)," &
                                     "VALUES (160, 'NI', NULL, NULL, 'Nicaragua', 'Managua', 'Central America and the Caribbean', 'Cordoba Oro', 'NIO', 0.0000, 4918393, NULL, NULL, NULL, NULL)," &
                                     "VALUES (161, 'NL', NULL, NULL, 'Netherlands', 'Amsterdam', 'Europe', 'Euro', 'EUR', 0.0000, 15981472, NULL, NULL, NULL, NULL)," &
                                     "VALUES (162, 'NO', NULL, NULL, 'Norway', 'Oslo', 'Europe', 'Norwegian Krone', 'NOK', 0.0000, 4503440, NULL, NULL, NULL, NULL)," &
                                     "VALUES (163, 'NP', NULL, NULL, 'Nepal', 'Kathmandu', 'Asia', 'Nepalese Rupee', 'NPR', 0.0000, 25284463, NULL, NULL, NULL, NULL)," &
                                     "VALUES (164, 'NR', NULL, NULL, 'Nauru', '--', 'Oceania', 'Australian Dollar', 'AUD', 0.0000, 12088, NULL, NULL, NULL, NULL)," &
                                     "VALUES (165, 'NU', NULL, NULL, 'Niue', 'Alofi', 'Oceania', 'New Zealand Dollar', 'NZD', 0.0000, 2124, NULL, NULL, NULL, NULL)," &
                                     "VALUES (166, 'NZ', NULL, NULL, 'New Zealand', 'Wellington', 'Oceania', 'New Zealand Dollar', 'NZD', 0.0000, 3864129, NULL, NULL, NULL, NULL)," &
                                     "VALUES (167, 'OM', NULL, NULL, 'Oman', 'Muscat', 'Middle East', 'Rial Omani', 'OMR', 0.0000, 2622198, NULL, NULL, NULL, NULL)," &
                                     "VALUES (168, 'PA', NULL, NULL, 'Panama', 'Panama', 'Central America and the Caribbean', 'balboa', 'PAB', 0.0000, 2845647, NULL, NULL, NULL, NULL)," &
                                     "VALUES (169, 'PE', NULL, NULL, 'Peru', 'Lima', 'South America', 'Nuevo Sol', 'PEN', 0.0000, 27483864, NULL, NULL, NULL, NULL)," &
                                     "VALUES (170, 'PF', NULL, NULL, 'French Polynesia', 'Papeete', 'Oceania', 'CFP Franc', 'XPF', 0.0000, 253506, NULL, NULL, NULL, NULL)," &
                                     "VALUES (171, 'PG', NULL, NULL, 'Papua New Guinea', 'Port Moresby', 'Oceania', 'Kina', 'PGK', 0.0000, 5049055, NULL, NULL, NULL, NULL)," &
                                     "VALUES (172, 'PH', NULL, NULL, 'Philippines', 'Manila', 'Southeast Asia', 'Philippine Peso', 'PHP', 0.0000, 82841518, NULL, NULL, NULL, NULL)," &
                                     "VALUES (173, 'PK', NULL, NULL, 'Pakistan', 'Islamabad', 'Asia', 'Pakistan Rupee', 'PKR', 0.0000, 144616639, NULL, NULL, NULL, NULL)," &
                                     "VALUES (174, 'PL', NULL, NULL, 'Poland', 'Warsaw', 'Europe', 'Zloty', 'PLN', 0.0000, 38633912, NULL, NULL, NULL, NULL)," &
                                     "VALUES (175, 'PM', NULL, NULL, 'Saint Pierre and Miquelon', 'Saint-Pierre', 'North America', 'Euro', 'EUR', 0.0000, 6928, NULL, NULL, NULL, NULL)," &
                                     "VALUES (176, 'PN', NULL, NULL, 'Pitcairn Islands', 'Adamstown', 'Oceania', 'New Zealand Dollar', 'NZD', 0.0000, 47, NULL, NULL, NULL, NULL)," &
                                     "VALUES (177, 'PR', NULL, NULL, 'Puerto Rico', 'San Juan', 'Central America and the Caribbean', 'US dollar', 'USD', 0.0000, 3937316, NULL, NULL, NULL, NULL)," &
                                     "VALUES (178, 'PS', NULL, NULL, 'Palestinian Territory, Occupied', '--', '', '', '', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (179, 'PT', NULL, NULL, 'Portugal', 'Lisbon', 'Europe', 'Euro', 'EUR', 0.0000, 10066253, NULL, NULL, NULL, NULL)," &
                                     "VALUES (180, 'PW', NULL, NULL, 'Palau', 'Koror', 'Oceania', 'US dollar', 'USD', 0.0000, 19092, NULL, NULL, NULL, NULL)," &
                                     "VALUES (181, 'PY', NULL, NULL, 'Paraguay', 'Asuncion', 'South America', 'Guarani', 'PYG', 0.0000, 5734139, NULL, NULL, NULL, NULL)," &
                                     "VALUES (182, 'QA', NULL, NULL, 'Qatar', 'Doha', 'Middle East', 'Qatari Rial', 'QAR', 0.0000, 769152, NULL, NULL, NULL, NULL)," &
                                     "VALUES (183, 'RE', NULL, NULL, 'RÃ©union', 'Saint-Denis', 'World', 'Euro', 'EUR', 0.0000, 732570, NULL, NULL, NULL, NULL)," &
                                     "VALUES (184, 'RO', NULL, NULL, 'Romania', 'Bucharest', 'Europe', 'Leu', 'ROL', 0.0000, 22364022, NULL, NULL, NULL, NULL)," &
                                     "VALUES (185, 'RU', NULL, NULL, 'Russia', 'Moscow', 'Asia', 'Russian Ruble', 'RUB', 0.0000, 145470197, NULL, NULL, NULL, NULL)," &
                                     "VALUES (186, 'RW', NULL, NULL, 'Rwanda', 'Kigali', 'Africa', 'Rwanda Franc', 'RWF', 0.0000, 7312756, NULL, NULL, NULL, NULL)," &
                                     "VALUES (187, 'SA', NULL, NULL, 'Saudi Arabia', 'Riyadh', 'Middle East', 'Saudi Riyal', 'SAR', 0.0000, 22757092, NULL, NULL, NULL, NULL)," &
                                     "VALUES (188, 'SB', NULL, NULL, 'Solomon Islands', 'Honiara', 'Oceania', 'Solomon Islands Dollar', 'SBD', 0.0000, 480442, NULL, NULL, NULL, NULL)," &
                                     "VALUES (189, 'SC', NULL, NULL, 'Seychelles', 'Victoria', 'Africa', 'Seychelles Rupee', 'SCR', 0.0000, 79715, NULL, NULL, NULL, NULL)," &
                                     "VALUES (190, 'SD', NULL, NULL, 'Sudan', 'Khartoum', 'Africa', 'Sudanese Dinar', 'SDD', 0.0000, 36080373, NULL, NULL, NULL, NULL)," &
                                     "VALUES (191, 'SE', NULL, NULL, 'Sweden', 'Stockholm', 'Europe', 'Swedish Krona', 'SEK', 0.0000, 8875053, NULL, NULL, NULL, NULL)," &
                                     "VALUES (192, 'SG', NULL, NULL, 'Singapore', 'Singapore', 'Southeast Asia', 'Singapore Dollar', 'SGD', 0.0000, 4300419, NULL, NULL, NULL, NULL)," &
                                     "VALUES (193, 'SH', NULL, NULL, 'Saint Helena', 'Jamestown', 'Africa', 'Saint Helenian Pound', 'SHP', 0.0000, 7266, NULL, NULL, NULL, NULL)," &
                                     "VALUES (194, 'SI', NULL, NULL, 'Slovenia', 'Ljubljana', 'Europe', 'Tolar', 'SIT', 0.0000, 1930132, NULL, NULL, NULL, NULL)," &
                                     "VALUES (195, 'SJ', NULL, NULL, 'Svalbard', 'Longyearbyen', 'Arctic Region', 'Norwegian Krone', 'NOK', 0.0000, 2332, NULL, NULL, NULL, NULL)," &
                                     "VALUES (196, 'SK', NULL, NULL, 'Slovakia', 'Bratislava', 'Europe', 'Slovak Koruna', 'SKK', 0.0000, 5414937, NULL, NULL, NULL, NULL)," &
                                     "VALUES (197, 'SL', NULL, NULL, 'Sierra Leone', 'Freetown', 'Africa', 'Leone', 'SLL', 0.0000, 5426618, NULL, NULL, NULL, NULL)," &
                                     "VALUES (198, 'SM', NULL, NULL, 'San Marino', 'San Marino', 'Europe', 'Euro', 'EUR', 0.0000, 27336, NULL, NULL, NULL, NULL)," &
                                     "VALUES (199, 'SN', NULL, NULL, 'Senegal', 'Dakar', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 10284929, NULL, NULL, NULL, NULL)," &
                                     "VALUES (200, 'SO', NULL, NULL, 'Somalia', 'Mogadishu', 'Africa', 'Somali Shilling', 'SOS', 0.0000, 7488773, NULL, NULL, NULL, NULL)," &
                                     "VALUES (201, 'SR', NULL, NULL, 'Suriname', 'Paramaribo', 'South America', 'Suriname Guilder', 'SRG', 0.0000, 433998, NULL, NULL, NULL, NULL)," &
                                     "VALUES (202, 'ST', NULL, NULL, 'SÃ£o TomÃ© and PrÃ" & ChrW(&HAD) & "ncipe', 'Sao Tome', 'Africa', 'Dobra', 'STD', 0.0000, 165034, NULL, NULL, NULL, NULL)," &
                                     "VALUES (203, 'SV', NULL, NULL, 'El Salvador', 'San Salvador', 'Central America and the Caribbean', 'El Salvador Colon', 'SVC', 0.0000, 6237662, NULL, NULL, NULL, NULL)," &
                                     "VALUES (204, 'SY', NULL, NULL, 'Syria', 'Damascus', 'Middle East', 'Syrian Pound', 'SYP', 0.0000, 16728808, NULL, NULL, NULL, NULL)," &
                                     "VALUES (205, 'SZ', NULL, NULL, 'Swaziland', 'Mbabane', 'Africa', 'Lilangeni', 'SZL', 0.0000, 1104343, NULL, NULL, NULL, NULL)," &
                                     "VALUES (206, 'TC', NULL, NULL, 'Turks and Caicos Islands', 'Cockburn Town', 'Central America and the Caribbean', 'US Dollar', 'USD', 0.0000, 18122, NULL, NULL, NULL, NULL)," &
                                     "VALUES (207, 'TD', NULL, NULL, 'Chad', 'NDjamena', 'Africa', 'CFA Franc BEAC', 'XAF', 0.0000, 8707078, NULL, NULL, NULL, NULL)," &
                                     "VALUES (208, 'TF', NULL, NULL, 'French Southern and Antarctic Lands', '--', 'Antarctic Region', 'Euro', 'EUR', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (209, 'TG', NULL, NULL, 'Togo', 'Lome', 'Africa', 'CFA Franc BCEAO', 'XOF', 0.0000, 5153088, NULL, NULL, NULL, NULL)," &
                                     "VALUES (210, 'TH', NULL, NULL, 'Thailand', 'Bangkok', 'Southeast Asia', 'Baht', 'THB', 0.0000, 61797751, NULL, NULL, NULL, NULL)," &
                                     "VALUES (211, 'TJ', NULL, NULL, 'Tajikistan', 'Dushanbe', 'Commonwealth of Independent States', 'Somoni', 'TJS', 0.0000, 6578681, NULL, NULL, NULL, NULL)," &
                                     "VALUES (212, 'TK', NULL, NULL, 'Tokelau', '--', 'Oceania', 'New Zealand Dollar', 'NZD', 0.0000, 1445, NULL, NULL, NULL, NULL)," &
                                     "VALUES (213, 'TM', NULL, NULL, 'Turkmenistan', 'Ashgabat', 'Commonwealth of Independent States', 'Manat', 'TMM', 0.0000, 4603244, NULL, NULL, NULL, NULL)," &
                                     "VALUES (214, 'TN', NULL, NULL, 'Tunisia', 'Tunis', 'Africa', 'Tunisian Dinar', 'TND', 0.0000, 9705102, NULL, NULL, NULL, NULL)," &
                                     "VALUES (215, 'TP', NULL, NULL, 'East Timor', '--', '', 'Timor Escudo', 'TPE', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (216, 'TR', NULL, NULL, 'Turkey', 'Ankara', 'Middle East', 'Turkish Lira', 'TRL', 0.0000, 66493970, NULL, NULL, NULL, NULL)," &
                                     "VALUES (217, 'TT', NULL, NULL, 'Trinidad and Tobago', 'Port-of-Spain', 'Central America and the Caribbean', 'Trinidad and Tobago Dollar', 'TTD', 0.0000, 1169682, NULL, NULL, NULL, NULL)," &
                                     "VALUES (218, 'TV', NULL, NULL, 'Tuvalu', 'Funafuti', 'Oceania', 'Australian Dollar', 'AUD', 0.0000, 10991, NULL, NULL, NULL, NULL)," &
                                     "VALUES (219, 'TW', NULL, NULL, 'Taiwan', 'Taipei', 'Southeast Asia', 'New Taiwan Dollar', 'TWD', 0.0000, 22370461, NULL, NULL, NULL, NULL)," &
                                     "VALUES (220, 'TZ', NULL, NULL, 'Tanzania', 'Dar es Salaam', 'Africa', 'Tanzanian Shilling', 'TZS', 0.0000, 36232074, NULL, NULL, NULL, NULL)," &
                                     "VALUES (221, 'UA', NULL, NULL, 'Ukraine', 'Kiev', 'Commonwealth of Independent States', 'Hryvnia', 'UAH', 0.0000, 48760474, NULL, NULL, NULL, NULL)," &
                                     "VALUES (222, 'UG', NULL, NULL, 'Uganda', 'Kampala', 'Africa', 'Uganda Shilling', 'UGX', 0.0000, 23985712, NULL, NULL, NULL, NULL)," &
                                     "VALUES (223, 'UK', NULL, NULL, 'United Kingdom', 'London', 'Europe', 'Pound Sterling', 'GBP', 0.0000, 59647790, NULL, NULL, NULL, NULL)," &
                                     "VALUES (224, 'UM', NULL, NULL, 'United States Minor Outlying Islands', '--', '', 'US Dollar', 'USD', 0.0000, 0, NULL, NULL, NULL, NULL)," &
                                     "VALUES (225, 'US', NULL, NULL, 'United States', 'Washington, DC', 'North America', 'US Dollar', 'USD', 0.0000, 278058881, NULL, NULL, NULL, NULL)," &
                                     "VALUES (226, 'UY', NULL, NULL, 'Uruguay', 'Montevideo', 'South America', 'Peso Uruguayo', 'UYU', 0.0000, 3360105, NULL, NULL, NULL, NULL)," &
                                     "VALUES (227, 'UZ', NULL, NULL, 'Uzbekistan', 'Tashkent', 'Commonwealth of Independent States', 'Uzbekistan Sum', 'UZS', 0.0000, 25155064, NULL, NULL, NULL, NULL)," &
                                     "VALUES (228, 'VA', NULL, NULL, 'Holy See (Vatican City)', 'Vatican City', 'Europe', 'Euro', 'EUR', 0.0000, 890, NULL, NULL, NULL, NULL)," &
                                     "VALUES (229, 'VC', NULL, NULL, 'Saint Vincent and the Grenadines', 'Kingstown', 'Central America and the Caribbean', 'East Caribbean Dollar', 'XCD', 0.0000, 115942, NULL, NULL, NULL, NULL)," &
                                     "VALUES (230, 'VE', NULL, NULL, 'Venezuela', 'Caracas', 'South America, Central America and the Caribbean', 'Bolivar', 'VEB', 0.0000, 23916810, NULL, NULL, NULL, NULL)," &
                                     "VALUES (231, 'VG', NULL, NULL, 'British Virgin Islands', 'Road Town', 'Central America and the Caribbean', 'US dollar', 'USD', 0.0000, 20812, NULL, NULL, NULL, NULL)," &
                                     "VALUES (232, 'VI', NULL, NULL, 'Virgin Islands', 'Charlotte Amalie', 'Central America and the Caribbean', 'US Dollar', 'USD', 0.0000, 122211, NULL, NULL, NULL, NULL)," &
                                     "VALUES (233, 'VN', NULL, NULL, 'Vietnam', 'Hanoi', 'Southeast Asia', 'Dong', 'VND', 0.0000, 79939014, NULL, NULL, NULL, NULL)," &
                                     "VALUES (234, 'VU', NULL, NULL, 'Vanuatu', 'Port-Vila', 'Oceania', 'Vatu', 'VUV', 0.0000, 192910, NULL, NULL, NULL, NULL), " &
                                     "VALUES (235, 'WF', NULL, NULL, 'Wallis and Futuna', 'Mata-Utu', 'Oceania', 'CFP Franc', 'XPF', 0.0000, 15435, NULL, NULL, NULL, NULL)," &
                                     "VALUES (236, 'WS', NULL, NULL, 'Samoa', 'Apia', 'Oceania', 'Tala', 'WST', 0.0000, 179058, NULL, NULL, NULL, NULL)," &
                                     "VALUES (237, 'YE', NULL, NULL, 'Yemen', 'Sanaa', 'Middle East', 'Yemeni Rial', 'YER', 0.0000, 18078035, NULL, NULL, NULL, NULL)," &
                                     "VALUES (238, 'YT', NULL, NULL, 'Mayotte', 'Mamoutzou', 'Africa', 'Euro', 'EUR', 0.0000, 163366, NULL, NULL, NULL, NULL)," &
                                     "VALUES (239, 'YU', NULL, NULL, 'Yugoslavia', 'Belgrade', 'Europe', 'Yugoslavian Dinar', 'YUM', 0.0000, 10677290, NULL, NULL, NULL, NULL)," &
                                     "VALUES (240, 'ZA', NULL, NULL, 'South Africa', 'Pretoria', 'Africa', 'Rand', 'ZAR', 0.0000, 43586097, NULL, NULL, NULL, NULL)," &
                                     "VALUES (241, 'ZM', NULL, NULL, 'Zambia', 'Lusaka', 'Africa', 'Kwacha', 'ZMK', 0.0000, 9770199, NULL, NULL, NULL, NULL)," &
                                     "VALUES (242, 'ZW', NULL, NULL, 'Zimbabwe', 'Harare', 'Africa', 'Zimbabwe Dollar', 'ZWD', 0.0000, 11365366, NULL, NULL, NULL, NULL);"

End Class
