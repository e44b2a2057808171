' Builds the WELVATO SQL Server database and its tables by sending hand-written T-SQL batches
' through OleDbCommand objects. Create_WELVATO_Database runs on CN_MASTER to create the database
' and set its options. Create_WELVATO_Tables then runs on CN_WELVATO: it creates the failed-jobs
' and statistics tables in one batch and then calls a fixed list of further create methods,
' several of which are defined here. Every table batch begins with USE [WELVATO] and wraps each
' CREATE in an IF NOT EXISTS check against sys.objects, so a rerun skips existing tables and seed
' rows are written only on first creation. Errors are caught per batch and shown in a message box;
' nothing is returned or rethrown, so later steps run regardless.
Imports System.IO
Imports System.Data.OleDb
Partial Module ModLocal


    ''' <summary>
    ''' Creates the WELVATO database through CN_MASTER, so that connection must already be open. If the
    ''' database already exists, the method returns silently. Any other failure shows a warning and
    ''' returns. Nothing is rethrown, so the caller cannot tell success from failure.
    ''' </summary>
    Sub Create_WELVATO_Database()
        Dim cmd As New OleDbCommand

        ' CN_MASTER must already be open. ExecuteNonQuery throws on a closed connection, and that
        ' message does not contain 'already exists', so it ends in the warning box below rather
        ' than the silent exit.
        cmd.Connection = CN_MASTER
        ' The batch starts with USE [master] because WELVATO cannot be the current database while it
        ' is being created. The full-text call runs only when the server reports full-text
        ' installed, so servers without it skip that statement instead of failing.
        cmd.CommandText = "USE [master] " _
            & "/****** Object:  Database [WELVATO]    Script Date: 03/15/2009 By Sam Carter ******/ " _
            & "CREATE DATABASE [WELVATO] " _
            & " " _
            & "IF 1 = FULLTEXTSERVICEPROPERTY('IsFullTextInstalled') " _
            & "        begin EXEC [WELVATO].[dbo].[sp_fulltext_database] @action = 'disable' " _
            & "        End " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET ANSI_NULL_DEFAULT OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET ANSI_NULLS OFF  " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET ANSI_PADDING OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET ANSI_WARNINGS OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET ARITHABORT OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET AUTO_CLOSE OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET AUTO_CREATE_STATISTICS ON " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET AUTO_SHRINK OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET AUTO_UPDATE_STATISTICS ON " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET CURSOR_CLOSE_ON_COMMIT OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET CURSOR_DEFAULT  GLOBAL " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET CONCAT_NULL_YIELDS_NULL OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET NUMERIC_ROUNDABORT OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET QUOTED_IDENTIFIER OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET RECURSIVE_TRIGGERS OFF " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET  READ_WRITE " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET RECOVERY SIMPLE " _
            & " " _
            & "ALTER DATABASE [WELVATO] SET  MULTI_USER "
        ' The ALTER DATABASE options store defaults with the database. A session's own SET
        ' statements, such as those at the head of the batch in Create_WELVATO_Tables, take
        ' precedence over them. RECOVERY SIMPLE lets the log be truncated at checkpoints, so log
        ' backups cannot restore this database to a point in time.
        Try
            ' A server error raised by any statement in the batch surfaces here as an exception,
            ' which the Catch below inspects only by its text.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The existing-database case is recognised only by the phrase 'already exists' in the
            ' error text. It therefore depends on the server returning English messages, and any
            ' text without that phrase falls through to the warning.
            If ex.Message.Contains("already exists") Then
                ' This return is silent: a rerun against a server that already has WELVATO shows
                ' nothing, and the caller can go straight on to creating tables.
                Exit Sub
            Else
                ' The warning stops nothing. The caller carries on as if creation had worked,
                ' which is why the text tells the user the error may be ignored when upgrading.
                MessageBox.Show("WARNING: Unable to Create Database. This Error can be Ignored if upgrading an existing database" _
                                & vbCrLf & ex.Message.ToString, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Needs CN_WELVATO open and the WELVATO database present. Each batch sent here and by the
    ''' create methods defined in this module starts with USE [WELVATO], so the connection's
    ''' starting catalog does not decide where the tables land.
    ''' </summary>
    Sub Create_WELVATO_Tables()
        Dim cmd As New OleDbCommand

        '******************************************
        'create the WELVATO_FailedJobs table        
        '******************************************

        cmd.Connection = CN_WELVATO
        ' Five tables are created in one batch, each under its own IF NOT EXISTS guard, so a rerun
        ' builds only the missing ones and existing tables keep their old columns. Adding a column
        ' here does not alter a table that already exists. The SET statements at the head last for
        ' the rest of the CN_WELVATO session, and ANSI_PADDING ON is recorded with each char or
        ' varchar column when it is created. So the columns built here, and by later calls on this
        ' session, keep trailing spaces.
        cmd.CommandText = "USE [WELVATO] " _
            & " /****** Object:  Table [dbo].[WELVATO_FailedJobs]    Script Date: 03/15/2009 By Sam Carter ******/ " _
            & " SET ANSI_NULLS ON " _
            & " " _
            & "SET QUOTED_IDENTIFIER ON " _
            & " " _
            & "SET ANSI_PADDING ON " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_FailedJobs]') AND type in (N'U')) " _
            & "BEGIN " _
            & " CREATE TABLE [dbo].[WELVATO_FailedJobs]( " _
            & " [ServerName] [sysname] NULL, " _
            & " [Job_Name] [nvarchar](128) NULL, " _
            & " [Enabled] [varchar](8) NULL, " _
            & " [Status] [varchar](11) NULL, " _
            & " [run_date] [int] NOT NULL, " _
            & " [run_time] [int] NOT NULL, " _
            & " [run_duration] [int] NOT NULL, " _
            & " [message] [varchar](8000) NULL, " _
            & " [instance_id] [int] NULL, " _
            & " [Database_name] [nvarchar](50) NULL, " _
            & " [Step_id] [int] NULL " _
            & " ) ON [PRIMARY] " _
            & " END " _
            & "" _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_FailedJobsClientConfig]') AND type in (N'U')) " _
            & "BEGIN " _
            & "/****** Object:  Table [dbo].[WELVATO_FailedJobsClientConfig]    Script Date: 03/15/2009 ******/ " _
            & "CREATE TABLE [dbo].[WELVATO_FailedJobsClientConfig]( " _
            & "[ServerName] [sysname] NOT NULL, " _
            & "[ServerType] [varchar](25) NULL, " _
            & "[Sequence] [int] NULL, " _
            & "[Enabled] [bit] NULL, " _
            & " CONSTRAINT [PK_WELVATO_FailedJobsClientConfig] PRIMARY KEY CLUSTERED ([ServerName] ASC)) " _
            & " " _
            & "END " _
            & "" _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_FailedJobsHistory]') AND type in (N'U')) " _
            & "BEGIN" _
            & " " _
            & "SET ANSI_PADDING ON " _
            & "CREATE TABLE [dbo].[WELVATO_FailedJobsHistory]( " _
            & "[ID_WELVATO_FailedJobsHistory] [int] IDENTITY(1,1) NOT NULL, " _
            & "[ServerName] [sysname] NULL, " _
            & "[Job_Name] [nvarchar](128) NULL, " _
            & "[Enabled] [varchar](8) NULL, " _
            & "[Status] [varchar](11) NULL, " _
            & "[run_date] [int] NOT NULL, " _
            & "[run_time] [int] NOT NULL, " _
            & "[run_duration] [int] NOT NULL, " _
            & "[message] [varchar](8000) NULL, " _
            & "[Resolved] [bit] NOT NULL CONSTRAINT [DF__AuditFail__Resol__32D66FBE]  DEFAULT ((0)), " _
            & "[ResolvedBy] [varchar](255) NULL CONSTRAINT [DF__AuditFail__Resol__33CA93F7]  DEFAULT (NULL), " _
            & "[ResolvedDate] [datetime] NULL CONSTRAINT [DF__AuditFail__Resol__34BEB830]  DEFAULT (NULL), " _
            & "[Resolution] [varchar](512) NULL CONSTRAINT [DF__AuditFail__Resol__35B2DC69]  DEFAULT (NULL), " _
            & "[instance_id] [int] NULL, " _
            & "[Database_name] [varchar](50) NULL, " _
            & "[Step_id] [int] NULL, " _
            & "[FailureCount] [int] NULL CONSTRAINT [DF_WELVATO_FailedJobsHistory_FailureCount] DEFAULT ((1))," _
            & " CONSTRAINT [PK_FailedJobsHistory] PRIMARY KEY CLUSTERED ([ID_WELVATO_FailedJobsHistory] ASC)" _
            & ") " _
            & " " _
            & "END " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_statistics]') AND type in (N'U')) " _
            & "BEGIN CREATE TABLE [dbo].[WELVATO_statistics]( " _
            & "[StatID] [int] IDENTITY(1,1) NOT NULL, " _
            & "[DatabaseName] [varchar](128) COLLATE SQL_Latin1_General_CP1_CI_AS NOT NULL, " _
            & "[LoadTime] [datetime] NOT NULL, " _
            & "[DeFragTime] [datetime] NULL, " _
            & "[OwnerName] [varchar](128) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, " _
            & "[ObjectName] [char](255) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, " _
            & "[ObjectId] [int] NULL, " _
            & "[IndexName] [char](255) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, " _
            & "[IndexId] [int] NULL, " _
            & "[Lvl] [int] NULL, " _
            & "[CountPages] [int] NULL, " _
            & "[CountRows] [int] NULL, " _
            & "[MinRecSize] [int] NULL, " _
            & "[MaxRecSize] [int] NULL, " _
            & "[AvgRecSize] [int] NULL, " _
            & "[ForRecCount] [int] NULL, " _
            & "[Extents] [int] NULL, " _
            & "[ExtentSwitches] [int] NULL, " _
            & "[AvgFreeBytes] [int] NULL, " _
            & "[AvgPageDensity] [int] NULL, " _
            & "[ScanDensity] [decimal](18, 0) NULL, " _
            & "[BestCount] [int] NULL, " _
            & "[ActualCount] [int] NULL, " _
            & "[LogicalFrag] [decimal](18, 0) NULL, " _
            & "[ExtentFrag] [decimal](18, 0) NULL, " _
            & "[FragPercent]  AS (100 - convert(int,(convert(numeric(9,2),[Extents]) / convert(numeric(9,2),([ExtentSwitches] + 1)) * 100))) ) ON [PRIMARY] " _
            & " " _
            & "END " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_FailedJobsNotifications]') AND type in (N'U')) " _
            & "BEGIN " _
            & "CREATE TABLE [dbo].[WELVATO_FailedJobsNotifications]( " _
            & "[ID_FailedJobsNotifications] [int] IDENTITY(1,1) NOT NULL, " _
            & "[ServerName] [sysname] NOT NULL, " _
            & "[Email] [nvarchar](128) NOT NULL, " _
            & "[Enabled] [bit] NOT NULL CONSTRAINT [DF__AuditFail__Enabl__40306ADC]  DEFAULT ((1)), " _
            & "[PositiveConfirmation] [bit] NOT NULL CONSTRAINT [DF__AuditFail__Posit__41248F15]  DEFAULT ((1)), [Database_name] [varchar](50) NULL," _
            & " CONSTRAINT [PK_FailedJobsNotifications] PRIMARY KEY CLUSTERED ([ID_FailedJobsNotifications] ASC)" _
            & ") " _
            & " " _
            & "END "
        ' FragPercent in WELVATO_statistics is computed on read as 100 minus Extents /
        ' (ExtentSwitches + 1) * 100, truncated by convert(int). With Extents 8 and ExtentSwitches
        ' 9 it is 100 - 80 = 20. With 2 and 2 the quotient 66.66 truncates to 66, giving 34. The
        ' +1 keeps the divisor non-zero when ExtentSwitches is 0, and a NULL in either column
        ' makes the result NULL.
        Try
            ' In WELVATO_FailedJobsHistory, Resolved defaults to 0 and FailureCount to 1, so an
            ' insert that supplies only the job columns records an unresolved first failure.
            ' WELVATO_FailedJobsNotifications likewise defaults Enabled and PositiveConfirmation
            ' to 1.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Execution continues past this message into the per-table calls below, so those still
            ' run even when this batch failed.
            MessageBox.Show("ERROR: Unable to Create Tables" _
                            & vbCrLf & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

        ' The calls run one after another on CN_WELVATO. None of them stops the sequence when it
        ' fails.
        Create_WELVATO_Servers()
        Create_WELVATO_Databases()


        Create_WELVATO_Database_Ignore_Records_Table()

        Create_WELVATO_Tips_Table_and_Records()

        Create_WELVATO_DatabaseActionExclusions()
        Create_WELVATO_DatabaseRoleExclusions()
        Create_WELVATO_DatabaseuserExclusions()
        Create_WELVATO_ObjectExclusions()
        Create_WELVATO_Server_Ignore_Records()
        Create_WELVATO_Server_RecordExclusions()
        Create_WELVATO_ServerRoleExclusions()
        Create_WELVATO_ServerUserExclusions()
        Create_WELVATO_Perfmon_Configuration()
        create_WELVATO_Perfmon_Data_History()
        create_WELVATO_Perfmon_Query_Impact_History()
        create_WELVATO_Perfmon_Server_Counters()
        create_WELVATO_Perfmon_Servers()
        create_WELVATO_Perfmon_SQL_Servers()
        ' Create_WELVATO_MyQuery, Create_WELVATO_Configuration, Create_CalroZo_Configuration and
        ' Create_WELVATO_Server_Messages are defined in this module. Each touches only its own
        ' table, so their order relative to one another does not matter.
        Create_WELVATO_MyQuery()
        ' Create_WELVATO_Configuration and Create_CalroZo_Configuration each seed a row only when
        ' they create their table, so running Create_WELVATO_Tables again leaves rows the user has
        ' since changed as they are.
        Create_WELVATO_Configuration()
        Create_CalroZo_Configuration()
        Create_WELVATO_Server_Messages()
        Create_WELVATO_Baseline()

        'Create table required for failed jobs history and alerting
        Create_WELVATO_Job_Filters()


    End Sub
    ''' <summary>
    ''' Creates WELVATO_Job_Filters keyed on instance_name plus job_name, so a job has at most one
    ''' filter row per instance. With IGNORE_DUP_KEY OFF, inserting a second row for the same pair
    ''' fails with an error instead of being dropped.
    ''' </summary>
    Sub Create_WELVATO_Job_Filters()
        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO
        ' All four filter columns are nullable, so a row can name an instance and job and leave
        ' every ignore setting empty. The table declares no rule for how these settings combine.
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Job_Filters]') AND type in (N'U')) " _
            & " BEGIN " _
            & " CREATE TABLE [dbo].[WELVATO_Job_Filters]( " _
            & " [instance_name] [varchar](150) NOT NULL, " _
            & " [job_name] [varchar](250) NOT NULL, " _
            & " [ignore_until_date] [datetime] NULL, " _
            & " [ignore_always] [bit] NULL, " _
            & " [ignore_if_recent_success] [bit] NULL, " _
            & " [recent_success_difference] [int] NULL, " _
            & " CONSTRAINT [PK_WELVATO_Job_Filters] PRIMARY KEY CLUSTERED " _
            & " ( " _
            & " [instance_name] ASC, " _
            & " [job_name] ASC " _
            & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " _
            & " ) ON [PRIMARY] " _
            & " END; "
        cmd.CommandText = NewTables

        Try
            ' Once the table exists, the guard makes this batch do nothing. The error box appears
            ' only when the batch itself fails, for example when CN_WELVATO is closed or USE
            ' [WELVATO] cannot find the database.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create the WELVATO Job Filter Table" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Creates a header table of baseline runs and a detail table of test results. Each detail row
    ''' carries the Baseline_ID of its header, but no foreign key is declared, so the database
    ''' itself does not check that the header exists or remove details with it.
    ''' </summary>
    Sub Create_WELVATO_Baseline()

        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO
        ' Only ServerInstance and CreatedDate are required in a header. WELVATOScore, CurveScore,
        ' TestType and TotalTime are nullable, so a header row can be inserted with just those two
        ' values.
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Baseline_Header]') AND type in (N'U')) " _
            & " BEGIN " _
            & " CREATE TABLE [dbo].[WELVATO_Baseline_Header]( " _
            & "	[Baseline_ID] [int] IDENTITY(1,1) NOT NULL, " _
            & "	[ServerInstance] [varchar](150) NOT NULL, " _
            & "	[CreatedDate] [datetime] NOT NULL, " _
            & "	[WELVATOScore] [int] NULL," _
            & "	[CurveScore] [int] NULL," _
            & "	[TestType] [varchar](25) NULL,  " _
            & " [TotalTime] [int] NULL, " _
            & " CONSTRAINT [PK_WELVATO_Baseline_Header] PRIMARY KEY CLUSTERED ( " _
            & "       [Baseline_ID] Asc " _
            & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) " _
            & "ON [PRIMARY] " _
            & ") ON [PRIMARY] "
        ' The batch is built in two pieces. The first stops just before the END; that closes the
        ' header block, which is why this piece opens with END; before the detail guard. Moving
        ' text between the pieces must keep each BEGIN paired with its END.
        NewTables = NewTables & "" _
            & "END; " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Baseline_Detail]') AND type in (N'U')) " _
            & " BEGIN " _
            & " CREATE TABLE [dbo].[WELVATO_Baseline_Detail](" _
            & "	[Baseline_Detail_ID] [int] IDENTITY(1,1) NOT NULL," _
            & "	[Baseline_ID] [int] NOT NULL," _
            & "	[TestName] [varchar](500) NOT NULL," _
            & "	[TestTime] [time](7) NULL," _
            & "	[TestAmount] [numeric](18, 4) NULL," _
            & " CONSTRAINT [PK_WELVATO_Baseline_Detail] PRIMARY KEY CLUSTERED( " _
            & "      [Baseline_Detail_ID] Asc" _
            & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) " _
            & "ON [PRIMARY]" _
            & ") ON [PRIMARY] " _
            & "END; "

        cmd.CommandText = NewTables

        Try
            ' Each guard is independent, so if only the header table exists, a rerun still creates
            ' the detail table.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create the WELVATO Baseline Tables" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' The seed row (TimerShortInterval 2, TimerLongInterval 10, RunWELVATOAsService 0) is inserted
    ''' inside the IF block. It is therefore written only when the table is first created, and a
    ''' rerun never adds a second row. The table has no key, so nothing else prevents extra rows.
    ''' </summary>
    Sub Create_CalroZo_Configuration()
        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO
        ' The seed INSERT names the table without a database prefix. It lands in WELVATO only
        ' because the batch begins with USE [WELVATO].
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[CalroZo_Configuration]') AND type in (N'U')) " _
            & " BEGIN " _
            & "CREATE TABLE [dbo].[CalroZo_Configuration](" _
            & "[TimerShortInterval] [int] NULL, [TimerLongInterval] [int] NULL,	[RunWELVATOAsService] [bit] NULL ) ON [PRIMARY]; " _
            & "Insert into CalroZo_Configuration (TimerShortInterval,TimerLongInterval,RunWELVATOAsService) values(2,10,0); " _
            & "END;"
        cmd.CommandText = NewTables

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Server_Messages Table" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Creates WELVATO_Server_Messages keyed on ServerInstance plus message_ID, so a message_ID may
    ''' repeat across instances but not within one. Insertdate defaults to getdate() at insert time,
    ''' so inserts may omit it.
    ''' </summary>
    Sub Create_WELVATO_Server_Messages()

        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Server_Messages]') AND type in (N'U')) " _
            & " BEGIN " _
            & " CREATE TABLE [dbo].[WELVATO_Server_Messages]( " _
            & " [ServerInstance] [varchar](150) NOT NULL, " _
            & "[message_ID] [int] NOT NULL, " _
            & "[ServerName] [varchar](150) NOT NULL, " _
            & "[rank] [int] NOT NULL, " _
            & "[Insertdate] [datetime] NOT NULL CONSTRAINT [DF_WELVATO_Server_Messages_Insertdate]  DEFAULT (getdate())," _
            & "	[Message] [varchar](2000) NOT NULL," _
            & " CONSTRAINT [PK_WELVATO_Server_Messages] PRIMARY KEY CLUSTERED " _
            & " (" _
            & "	[ServerInstance] ASC, " _
            & "        [message_ID] ASC " _
            & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " _
            & " ) ON [PRIMARY] " _
            & "END;"

        cmd.CommandText = NewTables

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Server_Messages Table" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Creates a settings table whose identity ID is its only key, so two rows with the same Group
    ''' and Setting are both accepted. The one seed row, Group 'myquery' and Setting 'SQL Library'
    ''' with value C:\, is written only when the table is first made, and its Description stays
    ''' NULL.
    ''' </summary>
    Sub Create_WELVATO_Configuration()



        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO

        ' Group is bracketed because GROUP is a reserved word in T-SQL, and queries against this
        ' table have to bracket it the same way. The backslash in 'C:\' is plain text in both VB
        ' and T-SQL, since neither treats it as an escape.
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Configuration]') AND type in (N'U')) " _
            & "BEGIN " _
            & "CREATE TABLE [dbo].[WELVATO_Configuration]( " _
            & "[WELVATO_Configuration_ID] [int] IDENTITY(1,1) NOT NULL, " _
            & "[Group] [varchar](50) NOT NULL, " _
            & "[Setting] [varchar](100) NOT NULL, " _
            & "[SettingValue] [varchar](500) NOT NULL, " _
            & "[Description] [varchar](150) NULL, " _
            & "CONSTRAINT [PK_WELVATO_Configuration] PRIMARY KEY CLUSTERED " _
            & " ( " _
            & "[WELVATO_Configuration_ID] Asc " _
            & ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) " _
            & "ON [PRIMARY] " _
            & ") ON [PRIMARY] " _
            & "insert into WELVATO_Configuration ([Group],[Setting],[SettingValue]) values " _
            & " ('myquery','SQL Library','C:\') " _
            & "END;"
        cmd.CommandText = NewTables

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_MyQuery" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try


    End Sub

    ''' <summary>
    ''' Creates WELVATO_MyQuery with Name alone as primary key, so two entries with the same Name
    ''' fail on insert even under different Parent values. Name and Parent are limited to 35
    ''' characters, while SQLCode uses varchar(max).
    ''' </summary>
    Sub Create_WELVATO_MyQuery()


        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO

        ' No seed rows are inserted, so a new database starts with an empty query list.
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_MyQuery]') AND type in (N'U')) " _
            & "BEGIN " _
            & "CREATE TABLE [dbo].[WELVATO_MyQuery]( " _
            & "[Name] [varchar](35) NOT NULL, " _
            & "[Parent] [varchar](35) NOT NULL, " _
            & "[Row] [int] NOT NULL, " _
            & "[SQLCode] [varchar](max) NOT NULL, " _
            & "CONSTRAINT [PK_WELVATO_MyQuery] PRIMARY KEY CLUSTERED " _
            & " ( " _
            & "[Name] Asc " _
            & ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) " _
            & "ON [PRIMARY] " _
            & ") ON [PRIMARY] " _
            & "END;"

        cmd.CommandText = NewTables

        Try
            ' A failure is only shown to the user; Create_WELVATO_Tables then goes on to
            ' Create_WELVATO_Configuration next.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_MyQuery" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try


    End Sub


    ''' <summary>
    ''' The tip rows are inserted only in the same batch that creates the table. Editing or adding
    ''' tip text here therefore never changes a database whose WELVATO_Tips table already exists.
    ''' </summary>
    Sub Create_WELVATO_Tips_Table_and_Records()
        Dim NewTables As String
        Dim cmd As New OleDbCommand


        cmd.Connection = CN_WELVATO

        ' WELVATO_Tips_ID has no IDENTITY, so each INSERT supplies its ID explicitly, here 1
        ' through 14, and a new tip needs an unused ID or the primary key rejects it. The default
        ' of 1 for enabled is added by the ALTER TABLE after creation, yet every seed row still
        ' passes enabled as 1 and nextup as 0 explicitly.
        NewTables = "" _
            & "USE [WELVATO] " _
            & "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Tips]') AND type in (N'U')) " _
            & "BEGIN " _
            & "CREATE TABLE [dbo].[WELVATO_Tips]( " _
            & "[WELVATO_Tips_ID] [int] NOT NULL, " _
            & "[enabled] [bit] NOT NULL, " _
            & "[nextup] [bit] Null, " _
            & "[message] [varchar](2000) NOT NULL, " _
            & "CONSTRAINT [PK_WELVATO_Tips] PRIMARY KEY CLUSTERED " _
            & " ( " _
            & "[WELVATO_Tips_ID] Asc " _
            & ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) " _
            & "ON [PRIMARY] " _
            & ") ON [PRIMARY] " _
            & "ALTER TABLE [dbo].[WELVATO_Tips] ADD  CONSTRAINT [DF_WELVATO_Tips_enabled]  DEFAULT ((1)) FOR [enabled] " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(1,1,0,'This screen, Database Statistics is your main starting point for database diagnostics, ' + char(13) +  'from here you are in command of an arsenal of tools to diagnose problems. Use the DMV  ' + char(13) + 'Scripts to gather data about index and query performance, the icons at the left can '  + char(13) +  'help you diagnose hardware issues, The red cross can do a complete system check, find ' + char(13) + 'failed jobs with the jolly roger icon, select the shield to start monitoring security. ') " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(2,1,0,'The install of WELVATO includes a service called WELVATO History Collector. In order' + char(13) +  'to take advantage of long term history collection of queries, and performance.' + char(13) + 'You need to configure this service to use an account with local Administrator' + char(13) +  'access. The WELVATO database is also required and the user account associated with' + char(13) + 'the History service must have database owner access on the WELVATO database.') " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(3,1,0,'WELVATO''s dashboard Server Performance Summary can show you at a glance how your ' + char(13) + 'server is running. It''s a Top 10 list of high impact queries plus an array of ' + char(13) + 'performance statistics to help you diagnose problem areas with your server.') " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values" _
            & "(4,1,0,'The WELVATO database is required for some of the functionality to be enabled. Like failed' + Char(13) +  'jobs, replication monitoring, and history collection. If you have not created a WELVATO ' + Char(13) + 'database yet, go to the WELVATO configuration setup and enter the server name of the server ' + Char(13) + 'where you wish to create the WELVATO database and select the options to create the database.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(5,1,0,'WELVATO has many tools for fine tuning your databases don''t forget to check them out. WELVATO can ' + Char(13) +  'find un-used indexes, make recomendations for new indexes, show you statistics about queries' + Char(13) + 'show you which database files are under performing, find query plans in need of parametization, ' + Char(13) + 'open up the DMV scripts to get started.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(6,1,0,'No need to go searching for failed jobs, WELVATO has you covered. Just check the box' + Char(13) +  'in the server configuration menu to ''Check for failed jobs'' and going forward,' + Char(13) + 'WELVATO will always alert you whenever a job has failed and will even show you the ' + Char(13) + 'failure message. Note this feature requires the WELVATO database to be installed' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(7,1,0,'WELVATO has a powerful tool for charting performance and query history. ' + Char(13) +  'Under tools select performance history, all performance monitors are ' + Char(13) + 'available. Make sure you read the help manual on how to configure, and' + Char(13) + 'the WELVATO History collector service must be running.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(8,1,0,'Having trouble finding referencs to specific objects, WELVATO''s search tool' + Char(13) +  'can find any word inside of a query, trigger, function, table, constraint' + Char(13) + 'view, or plan guide. It can even conduct that search across multiple ' + Char(13) + 'databases at the same time. ' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(9,1,0,'Need help checking a query, or even a script with multiple queries. WELVATO''s' + Char(13) +  'SQL Code Check can scan your queries for issues that may degrade performance,' + Char(13) + 'modify security, or change data. ' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(10,1,0,'Replication monitoring just got easy. WELVATO''s Replicaton monitor can keep a close' + Char(13) +  'check on your replication. Set up replication in the server configuration menu. After' + Char(13) + 'the initial setup WELVATO will inform you whenever tables are not in sync.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(11,1,0,'Having trouble load balancing your backups so they all don''t start at the same time. ' + Char(13) +  'WELVATO''s ''Compare all Servers'' in the Tools menu can give you the backup times of' + Char(13) + 'all your servers in a single report enabling you to balance your backup times.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(12,1,0,'Does your server need a checkup. Find the big Red Cross in the main menu. It''s like' + Char(13) +  'having a personal physician for your server when thing are not going well. It' + Char(13) + 'will check your server for common problem areas like slow performance, security, ' + Char(13) + 'and integrity.' ) " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(13,1,0,'By right clicking on the button labled ''CFG'' in the toolbar, you can' + Char(13) +  'open up a menu of additional settings for configuring the toolbar') " _
            & "Insert into WELVATO_Tips (WELVATO_Tips_ID,[enabled],[nextup],message) values " _
            & "(14,1,0,'Saving your configuration is a 3 step process  ' + char(13) +  '1: Enter your data, at a minimum supply the server name, and alias. Use EZ Setup ' + char(13) + 'to speed things up. ' + char(13) + '2: Select ''Save Current Record'' prior to moving to the next server or tab this' + char(13) + 'temporarily saves your changes in memory. ' + char(13) + '3: Select ''Save Configuration'' this will permanantly save your settings by writing' + char(13) +'an .ini file in your WELVATO directory.' ) " _
            & "END;"

        ' In the tip texts, char(13) inserts a carriage return without a line feed between display
        ' lines. Doubled quotes such as WELVATO''s are the T-SQL escape for one apostrophe. A
        ' single unescaped quote would end the string early and break the whole batch, leaving no
        ' tips stored.
        cmd.CommandText = NewTables
        ' This command runs on the same CN_WELVATO session as the others. A failure here is reported
        ' to the user but does not stop Create_WELVATO_Tables from going on to the next call.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("ERROR: Unable to Create Table WELVATO_Tips" _
                            & vbCrLf & "ERROR: " & ex.Message.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

End Module
