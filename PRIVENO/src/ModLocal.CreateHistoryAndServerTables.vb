' Creates the tables of the WELVATO database, one sub per table or per table with its keys and
' indexes. Each sub puts one T-SQL batch into an OleDbCommand on the shared module connection
' CN_WELVATO, which must already be open, and runs it with ExecuteNonQuery. Any exception is shown
' in a message box and not rethrown, so a caller cannot tell from the call itself that a table was
' not made. Every batch except the configuration one creates its table only when no user table of
' that name exists, so a rerun keeps existing tables, data and schema as they are. The exclusion
' tables hold foreign keys, so WELVATO_Servers and WELVATO_Databases must exist before the subs
' that reference them run.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Management.ManagementBaseObject
Imports System.Security.Cryptography
Partial Module ModLocal
    ''' <summary>
    ''' Unlike the other subs, this one rebuilds its table on every call. Both branches of the batch
    ''' end in the same CREATE, and the ELSE branch first drops the existing table, so any stored
    ''' settings are discarded. The sub then writes one default row, which leaves the table with
    ''' exactly one row after a successful run.
    ''' </summary>
    Sub Create_WELVATO_Perfmon_Configuration()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' The batch opens with USE WELVATO, which switches the connection's current database. The
        ' later insert uses an unqualified table name and relies on that switch having run on the
        ' same connection.
        cmd.CommandText = "Use WELVATO " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects " & _
     "WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_Configuration]') AND type in (N'U')) " & _
    "BEGIN " & _
    "/****** Object:  Table [dbo].[WELVATO_Perfmon_Configuration]   Version 4.0  Script Date: 01/11/2013 15:31:29 ******/ " & _
    "CREATE TABLE [dbo].[WELVATO_Perfmon_Configuration]( " & _
    "[Timer_Interval] [int] NOT NULL, " & _
    "[Service_enabled] [bit] NULL, " & _
    "[Log_File] [varchar](500) NULL, " & _
    "[Query_Data_Collection_enabled] [bit] NULL, " & _
    "[Query_Data_retention] [int] NULL, " & _
    "[Performance_History_retention] [int] NULL " & _
    ") ON [PRIMARY];  " & _
    "END  " & _
    "ELSE " & _
    " BEGIN " & _
    " DROP TABLE [dbo].[WELVATO_Perfmon_Configuration]; " & _
    "/****** Object:  Table [dbo].[WELVATO_Perfmon_Configuration]   Version 4.0  Script Date: 01/11/2013 15:31:29 ******/ " & _
    "CREATE TABLE [dbo].[WELVATO_Perfmon_Configuration]( " & _
    "[Timer_Interval] [int] NOT NULL, " & _
    "[Service_enabled] [bit] NULL, " & _
    "[Log_File] [varchar](500) NULL, " & _
    "[Query_Data_Collection_enabled] [bit] NULL, " & _
    "[Query_Data_retention] [int] NULL, " & _
    "[Performance_History_retention] [int] NULL " & _
    ") ON [PRIMARY];  " & _
"END "
        ' A failure here can come from the DROP or from the CREATE, and ex.Message is the only
        ' thing that tells them apart.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Configuration " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ' Leaving here skips the default insert, so a failed create never gets a settings row
            ' from this call.
            Exit Sub
        End Try
        ' The default row sets Timer_Interval 2, Service_enabled 1, Log_File NULL,
        ' Query_Data_Collection_enabled 1, Query_Data_retention 7 and
        ' Performance_History_retention 30. Timer_Interval is the only NOT NULL column, so any
        ' other insert into this table must at least supply it.
        cmd.CommandText = " insert into WELVATO_Perfmon_Configuration (Timer_Interval,Service_Enabled,Log_File,Query_Data_Collection_enabled,Query_Data_retention,Performance_History_retention) " & _
            "Values (2,1,null,1,7,30); "
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The text is the same as for a failed create, so only the appended ex.Message shows
            ' that the insert failed. The sub ends after this either way.
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Configuration " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-counter reading table once. Result is numeric(22,4), so it holds up to 18
    ''' digits before the point and 4 after. For example, 12.345678 is stored rounded as 12.3457.
    ''' </summary>
    Sub create_WELVATO_Perfmon_Data_History()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' The key (Server_Counter_ID, Read_Date) allows one reading per counter per datetime
        ' value. A second insert with the same pair raises an error because IGNORE_DUP_KEY is OFF.
        ' Server_Counter_ID has no foreign key, so history rows stay after their counter is
        ' removed from WELVATO_Perfmon_Server_Counters.
        cmd.CommandText = "USE [WELVATO] " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_Data_History]    Script Date: 01/11/2013 15:51:42 ******/ " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_Data_History]') AND type in (N'U')) " & _
        " BEGIN " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_Data_History] Version 4.0   Script Date: 01/11/2013 15:51:42 ******/ " & _
        "CREATE TABLE [dbo].[WELVATO_Perfmon_Data_History]( " & _
        "[Server_Counter_ID] [int] NOT NULL, " & _
        "[Read_Date] [datetime] NOT NULL, " & _
        "[Result] [numeric](22, 4) NOT NULL, " & _
        "CONSTRAINT [PK_WELVATO_Perfmon_Data_History] PRIMARY KEY CLUSTERED  " & _
        "( " & _
        "[Server_Counter_ID] ASC, " & _
        "[Read_Date] Asc " & _
        ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] " & _
        ") ON [PRIMARY] " & _
    "End "
        ' A rerun against an existing table does nothing, so a change to the columns above does
        ' not reach databases that already have the table.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Data_History " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Creates the query impact log once. Apart from the bigint identity key, every column is
    ''' nullable and nothing is unique, so the same sql_text for the same server and database can be
    ''' logged any number of times.
    ''' </summary>
    Sub create_WELVATO_Perfmon_Query_Impact_History()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' sql_text is varchar(8000), the longest fixed-size varchar, and Database_Name and
        ' Server_name are varchar(150). Inserts must keep values within these lengths.
        cmd.CommandText = "USE [WELVATO] " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "SET ANSI_PADDING ON " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_Query_Impact_History]    Script Date: 01/11/2013 16:03:00 ******/ " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_Query_Impact_History]') AND type in (N'U')) " & _
        " BEGIN " & _
        "CREATE TABLE [dbo].[WELVATO_Perfmon_Query_Impact_History]( " & _
        "[Perfmon_Query_Impact_ID] [bigint] IDENTITY(1,1) NOT NULL, " & _
        "[impact] [int] NULL, " & _
        "[last_logical_read] [int] NULL, " & _
        "[last_logical_write] [int] NULL, " & _
        "[last_worker_time] [int] NULL, " & _
        "[last_elapsed_time] [int] NULL, " & _
        "[sql_text] [varchar](8000) NULL, " & _
        "[InsertDate] [datetime] NULL, " & _
        "[Database_Name] [varchar](150) NULL, " & _
        "[Server_name] [varchar](150) NULL, " & _
        "[last_execute_date] [datetime] NULL, " & _
        "CONSTRAINT [PK_WELVATO_Perfmon_Query_Impact_History] PRIMARY KEY CLUSTERED  " & _
        "( " & _
       "[Perfmon_Query_Impact_ID] Asc " & _
        ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] " & _
        ") ON [PRIMARY] " & _
        "End "
        ' On failure the message box is the only report. The table is simply absent until a later
        ' call succeeds.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Query_Impact_History " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Creates the counter list once. WinServer, Category and Counter are NOT NULL with no
    ''' defaults, so every insert must supply all three.
    ''' </summary>
    Sub create_WELVATO_Perfmon_Server_Counters()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' Server_Counter_ID is the identity that WELVATO_Perfmon_Data_History rows use. Nothing else
        ' is unique, so the same WinServer, Category, Counter and Instance can be stored more than
        ' once. Instance may be NULL.
        cmd.CommandText = "USE [WELVATO] " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "SET ANSI_PADDING ON " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_Server_Counters]    Script Date: 01/11/2013 16:18:03 ******/ " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_Server_Counters]') AND type in (N'U')) " & _
        "BEGIN " & _
        "CREATE TABLE [dbo].[WELVATO_Perfmon_Server_Counters]( " & _
        "[Server_Counter_ID] [int] IDENTITY(1,1) NOT NULL, " & _
        "[WinServer] [varchar](250) NOT NULL, " & _
        "[Category] [varchar](250) NOT NULL, " & _
        "[Counter] [varchar](250) NOT NULL, " & _
        "[Instance] [varchar](250) NULL, " & _
        "CONSTRAINT [PK_WELVATO_Perfmon_Server_Counters] PRIMARY KEY CLUSTERED  " & _
        "( " & _
        "[Server_Counter_ID] Asc " & _
        " )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] " & _
        ") ON [PRIMARY] " & _
        "End "
        ' The IF NOT EXISTS guard checks only for a user table (type U). If another kind of object
        ' already has this name, the guard passes and the CREATE fails into this handler.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Server_Counters " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Creates the Windows server list once. WinServerEnabled is a NOT NULL bit with no default, so
    ''' every insert must give it 0 or 1.
    ''' </summary>
    Sub create_WELVATO_Perfmon_Servers()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' Keyed by WinServer, so each Windows server appears once. WinServer is varchar(250) here
        ' but varchar(150) in WELVATO_Perfmon_SQL_Servers.
        cmd.CommandText = "USE [WELVATO] " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "SET ANSI_PADDING ON " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_Servers]    Script Date: 01/11/2013 16:24:21 ******/ " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_Servers]') AND type in (N'U')) " & _
        "BEGIN " & _
        "CREATE TABLE [dbo].[WELVATO_Perfmon_Servers]( " & _
        "[WinServer] [varchar](250) NOT NULL, " & _
        "[WinServerEnabled] [bit] NOT NULL, " & _
        "CONSTRAINT [PK_WELVATO_Perfmon_Servers_1] PRIMARY KEY CLUSTERED  " & _
        "( " & _
        "[WinServer] Asc " & _
        ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] " & _
        ") ON [PRIMARY] " & _
        "End "
        ' A second insert of the same WinServer fails on the primary key, because IGNORE_DUP_KEY
        ' is OFF.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_Servers " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Creates the SQL Server list once. SQLServerEnabled is nullable, so a row can hold NULL there
    ''' as well as 0 or 1, and readers must handle all three.
    ''' </summary>
    Sub create_WELVATO_Perfmon_SQL_Servers()
        Dim cmd As New OleDbCommand
        cmd.Connection = CN_WELVATO
        ' Keyed by SQLServer alone, so a SQL Server name maps to one WinServer only. WinServer has
        ' no foreign key to WELVATO_Perfmon_Servers.
        cmd.CommandText = "USE [WELVATO] " & _
        "SET ANSI_NULLS ON " & _
        "SET QUOTED_IDENTIFIER ON " & _
        "SET ANSI_PADDING ON " & _
        "/****** Object:  Table [dbo].[WELVATO_Perfmon_SQL_Servers]    Script Date: 01/11/2013 16:29:19 ******/ " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Perfmon_SQL_Servers]') AND type in (N'U')) " & _
        "BEGIN " & _
        "CREATE TABLE [dbo].[WELVATO_Perfmon_SQL_Servers]( " & _
        "[SQLServer] [varchar](150) NOT NULL, " & _
        "[WinServer] [varchar](150) NOT NULL, " & _
        "[SQLServerEnabled] [bit] NULL, " & _
        "CONSTRAINT [PK_WELVATO_Perfmon_SQL_Servers] PRIMARY KEY CLUSTERED  " & _
        "( " & _
        "[SQLServer] Asc " & _
        ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY] " & _
        ") ON [PRIMARY] " & _
        "End "
        ' If the table already exists, the batch changes nothing, including the WinServer length
        ' of 150.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Perfmon_SQL_Servers " & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Creates the per-server user exclusion table. Its unique index on (ServerName, UserName)
    ''' allows each user once per server. ServerName is varchar(50) to match
    ''' WELVATO_Servers.ServerName, which the foreign key references.
    ''' </summary>
    Sub Create_WELVATO_ServerUserExclusions()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' The whole script up to END runs only when the table is absent. The foreign key and
        ' unique index are never added to a table that already exists, so changing them here does
        ' not reach such databases. WELVATO_Servers must exist first. If it does not, the ALTER fails
        ' after the CREATE has already made the table, and later runs skip the block, so the key
        ' is never added. SET ANSI_PADDING is fixed per column when the column is created. Setting
        ' it OFF after the CREATE does not change these columns.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_ServerUserExclusions]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_ServerUserExclusions]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_ServerUserExclusions](  " & _
        "[ServerUserExclusionsID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[UserName] [varchar](100) NOT NULL,  " & _
        "CONSTRAINT [PK_WELVATO_ServerUserExclusions] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[ServerUserExclusionsID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_ServerUserExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_ServerUserExclusions_WELVATO_Servers] FOREIGN KEY([ServerName])  " & _
        "REFERENCES [dbo].[WELVATO_Servers] ([ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_ServerUserExclusions] CHECK CONSTRAINT [FK_WELVATO_ServerUserExclusions_WELVATO_Servers] " & _
        " CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_ServerUserExclusons_Svr_User] ON [dbo].[WELVATO_ServerUserExclusions]   " & _
        "([ServerName] ASC,[UserName] ASC)  " & _
        "ON [PRIMARY] " & _
        " END "

        ' An error raised after the CREATE, for example from the ALTER or the index, lands here
        ' while the table stays in place.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_ServerUserExclusions" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' This must run before the user, role, record and ignore exclusion subs, whose foreign keys
    ''' reference WELVATO_Servers(ServerName). Renaming or deleting a server here cascades to all of
    ''' their rows for that server.
    ''' </summary>
    Sub Create_WELVATO_Servers()
        ' The batch creates only the table and its primary key, with no foreign keys of its own.
        ' It can therefore run first with nothing else in place.
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' ServerName is the key referenced by every server-level exclusion table, and they all
        ' declare it as varchar(50). A change to its length must be made in those tables too.
        ' ServerVersion is nullable and holds at most 10 characters.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_Servers]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Servers]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_Servers](  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[ServerVersion] [varchar](10) NULL,  " & _
        "CONSTRAINT [PK_WELVATO_Servers] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[ServerName] Asc" & _
        ")  " & _
        ") ON [PRIMARY] " & _
        " END "

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_Servers" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-server role exclusion table in the same pattern as the user exclusions. The
    ''' foreign key points to WELVATO_Servers, and the unique index on (ServerName, Roles) allows
    ''' each role once per server.
    ''' </summary>
    Sub Create_WELVATO_ServerRoleExclusions()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' Everything up to END runs only when the table is missing. If WELVATO_Servers does not
        ' exist yet, the ALTER fails after the CREATE has run, and later calls skip the whole
        ' block, so the foreign key and index are never added.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_ServerRoleExclusions]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_ServerRoleExclusions]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_ServerRoleExclusions](  " & _
        "[ServerRoleExclusionsID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[Roles] [varchar](100) NOT NULL,  " & _
        "CONSTRAINT [PK_WELVATO_ServerRoleExclusions] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[ServerRoleExclusionsID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_ServerRoleExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_ServerRoleExclusions_WELVATO_Servers] FOREIGN KEY([ServerName])  " & _
        "REFERENCES [dbo].[WELVATO_Servers] ([ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_ServerRoleExclusions] CHECK CONSTRAINT [FK_WELVATO_ServerRoleExclusions_WELVATO_Servers]; " & _
        " " & _
        "CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_ServerRoleExclusions_Svr_Role] ON [dbo].[WELVATO_ServerRoleExclusions]   " & _
        "([ServerName] ASC,[Roles] ASC)  " & _
        "ON [PRIMARY] " & _
        " END "

        ' All three columns are NOT NULL, so a duplicate (ServerName, Roles) pair always fails on
        ' the unique index rather than slipping through as NULL.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_ServerRoleExclusions Table" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-server record exclusion table. The unique index covers ServerName, UserName
    ''' and Role, all NOT NULL, so one server can hold the same user under several roles but never
    ''' the same user and role twice.
    ''' </summary>
    Sub Create_WELVATO_Server_RecordExclusions()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' As with the other server-level exclusions, WELVATO_Servers must exist before this batch.
        ' Renaming or deleting a server there updates or removes its rows here through the
        ' cascading foreign key.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_Server_RecordExclusions]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Server_RecordExclusions]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_Server_RecordExclusions](  " & _
        "[ServerRecordExclusionsID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[UserName] [varchar](100) NOT NULL,  " & _
        "[Role] [varchar](100) NOT NULL,  " & _
        "CONSTRAINT [PK_WELVATO_Server_RecordExclusions] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[ServerRecordExclusionsID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_Server_RecordExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_Server_RecordExclusions] FOREIGN KEY([ServerName]) " & _
        " REFERENCES [dbo].[WELVATO_Servers]([ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_Server_RecordExclusions] CHECK CONSTRAINT [FK_WELVATO_Server_RecordExclusions]; " & _
        " " & _
        "CREATE UNIQUE NONCLUSTERED INDEX [IX_Server_RecordExclusions_Svr_User_Role] ON [dbo].[WELVATO_Server_RecordExclusions]   " & _
        "([ServerName] ASC,[UserName] ASC,[Role] ASC)  " & _
        "ON [PRIMARY] " & _
        " END "

        ' If only the index or foreign key failed, the table still exists, and a later call will
        ' not add them because the guard sees the table.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_Server_RecordExclusions Table" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-server ignore list. DatabaseName, UserName and GroupName are nullable, and
    ''' the unique index over all four name columns treats NULLs as equal. So a row such as (S1,
    ''' NULL, NULL, NULL) can exist only once for server S1.
    ''' </summary>
    Sub Create_WELVATO_Server_Ignore_Records()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' IgnoreFlag is a NOT NULL char(1) with no default, so every insert must supply exactly
        ' one character. The foreign key on ServerName cascades from WELVATO_Servers like the
        ' other server-level exclusions.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_Server_Ignore_Records]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Server_Ignore_Records]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_Server_Ignore_Records](  " & _
        "[WELVATO_Server_Ignore_Records_ID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[DatabaseName] [varchar](50) NULL,  " & _
        "[UserName] [varchar](100) NULL,  " & _
        "[GroupName] [varchar](100) NULL,  " & _
        "[IgnoreFlag] [char](1) NOT NULL,  " & _
        "CONSTRAINT [PK_WELVATO_Server_Ignore_Records] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[WELVATO_Server_Ignore_Records_ID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_Server_Ignore_Records]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_Server_Ignore_Records] FOREIGN KEY([ServerName]) " & _
        " REFERENCES [dbo].[WELVATO_Servers]([ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_Server_Ignore_Records] CHECK CONSTRAINT [FK_WELVATO_Server_Ignore_Records]; " & _
        " " & _
        "CREATE UNIQUE NONCLUSTERED INDEX [IX_Server_Ignore_Records_Svr_DB_User_Grp_] ON [dbo].[WELVATO_Server_Ignore_Records]   " & _
        "([ServerName] ASC,[DatabaseName] ASC,[UserName] ASC,[GroupName] ASC)  " & _
        "ON [PRIMARY] " & _
        " END "

        ' The same ordering rule applies: WELVATO_Servers must be created first, or this table is
        ' left without its foreign key and unique index.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_Server_Ignore_Records Table" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-database object exclusion table. Unlike the server-level tables, it depends
    ''' on WELVATO_Databases rather than WELVATO_Servers, so it must run after that table is
    ''' created.
    ''' </summary>
    Sub Create_WELVATO_ObjectExclusions()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' The foreign key references WELVATO_Databases on (DatabaseName, ServerName) in that order.
        ' That table must already exist, with a primary key or unique constraint on exactly these
        ' two columns, or the block fails after this table is created. Deleting or renaming a
        ' database row there cascades to its object exclusions. grantee, object and action may be
        ' NULL and still count as equal in the unique index.
        cmd.CommandText = "USE [WELVATO]; " & _
        " SET ANSI_NULLS ON; " & _
        " SET QUOTED_IDENTIFIER ON; " & _
        " SET ANSI_PADDING ON; " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_ObjectExclusions]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_ObjectExclusions](  " & _
        "[WELVATO_ObjectExclusionsID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[DatabaseName] [varchar](50) NOT NULL,  " & _
        "[grantee] [varchar](100) NULL,  " & _
        "[object] [varchar](100) NULL,  " & _
        "[action] [varchar](100) NULL,  " & _
        "CONSTRAINT [PK_WELVATO_ObjectExclusions] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[WELVATO_ObjectExclusionsID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_ObjectExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_ObjectExclusions_WELVATO_Databases] FOREIGN KEY([DatabaseName], [ServerName])  " & _
        "REFERENCES [dbo].[WELVATO_Databases] ([DatabaseName], [ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE " & _
        "; ALTER TABLE [dbo].[WELVATO_ObjectExclusions] CHECK CONSTRAINT [FK_WELVATO_ObjectExclusions_WELVATO_Databases]; " & _
        " " & _
        "CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_ObjectExclusion_grantee_object_action_Sever_DB] ON [dbo].[WELVATO_ObjectExclusions]   " & _
        "([grantee] ASC,[object] ASC,[action] ASC,[DatabaseName] ASC,[ServerName] ASC)  " & _
        "ON [PRIMARY] " & _
        " END; "

        ' The unique index leads with grantee, object and action and ends with DatabaseName and
        ' ServerName. A duplicate of all five values fails on insert because IGNORE_DUP_KEY is not
        ' set.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_ObjectExclusions Table" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-database user exclusion table. ServerName and DatabaseName are varchar(50),
    ''' matching the lengths used for the foreign key to WELVATO_Databases. username is NOT NULL, so
    ''' every row names one user.
    ''' </summary>
    Sub Create_WELVATO_DatabaseuserExclusions()
        Dim cmd As New OleDbCommand

        cmd.Connection = CN_WELVATO
        ' This depends on WELVATO_Databases (DatabaseName, ServerName) in the same way as the object
        ' exclusions, and rows cascade on update and delete. The unique index allows one exclusion
        ' per user per database per server.
        cmd.CommandText = "USE [WELVATO]; " & _
        " " & _
        "/****** Object:  Table [dbo].[WELVATO_DatabaseUserExclusions]    Script Date: 03/15/2009 By Evralia Taltenex ******/ " & _
        " " & _
        "SET ANSI_NULLS ON " & _
        " " & _
        "SET QUOTED_IDENTIFIER ON " & _
        " " & _
        "SET ANSI_PADDING ON " & _
        "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_DatabaseUserExclusions]') AND type in (N'U')) " & _
        "BEGIN " & _
        " CREATE TABLE [dbo].[WELVATO_DatabaseUserExclusions](  " & _
        "[DatabaseUserExclusionsID] [int] IDENTITY(1,1) NOT NULL,  " & _
        "[ServerName] [varchar](50) NOT NULL,  " & _
        "[DatabaseName] [varchar](50) NOT NULL,  " & _
        "[username] [varchar](100) NOT NULL,  " & _
        "CONSTRAINT [PK_WELVATO_DatabaseUserExclusions] PRIMARY KEY CLUSTERED   " & _
        "(  " & _
        "[DatabaseUserExclusionsID] Asc" & _
        ")  " & _
        ") ON [PRIMARY]; " & _
        " " & _
        "SET ANSI_PADDING OFF; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_DatabaseUserExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_DatabaseUserExclusions_WELVATO_Databases] FOREIGN KEY([DatabaseName], [ServerName]) " & _
        " REFERENCES [dbo].[WELVATO_Databases]([DatabaseName], [ServerName])  " & _
        "ON UPDATE CASCADE  " & _
        "ON DELETE CASCADE; " & _
        " " & _
        "ALTER TABLE [dbo].[WELVATO_DatabaseUserExclusions] CHECK CONSTRAINT [FK_WELVATO_DatabaseUserExclusions_WELVATO_Databases]; " & _
        " " & _
        "CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_DatabaseUserExclusion_User_Server_DB] ON [dbo].[WELVATO_DatabaseUserExclusions]   " & _
        "([username] ASC,[DatabaseName] ASC,[ServerName] ASC)  " & _
        "ON [PRIMARY] " & _
        " END "

        ' If WELVATO_Databases is missing, the CREATE succeeds, the ALTER fails and this handler
        ' reports it. Later calls then skip the block, leaving the table without its foreign key
        ' and unique index.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create WELVATO_DatabaseUserExclusions Table" & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

    End Sub
End Module
