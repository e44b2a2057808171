' Builds the WELVATO schema on SQL Server by sending T-SQL batches through the shared OleDb
' connection CN_WELVATO: tables, constraints, an update trigger, two scalar functions and three
' stored procedures. Each Sub builds one batch string, runs it with ExecuteNonQuery, and shows a
' message box instead of rethrowing when the batch fails. The Subs depend on call order:
' WELVATO_Servers before WELVATO_Databases, that table before its three child tables, the
' FailedJobs tables before the constraints and the trigger, and WELVATO_TimeFromInt before the
' Select procedure. Reruns are handled in three ways: an IF NOT EXISTS guard for tables, ignoring
' an "already an object" error, or retrying the same body as ALTER for procedures.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Management
Imports System.Data.OleDb
Partial Module ModLocal
    ''' <summary>
    ''' Creates the monitored-database table only when it is missing, so running it again changes
    ''' nothing. WELVATO_Servers must already exist, because the foreign key refers to it. The key
    ''' order (DatabaseName, ServerName) is the column order the child tables' foreign keys use.
    ''' </summary>
    Public Sub Create_WELVATO_Databases()
        ' A new command is built on each call and bound to the shared connection. CN_WELVATO must
        ' already be open, or ExecuteNonQuery throws and the catch below reports it.
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String


        ' CN_WELVATO is the connection every Sub in this module uses, so the USE inside the batch
        ' also switches that session's current database for later batches.
        Command.Connection = CN_WELVATO
        ' The CREATE and both ALTER TABLE statements sit inside one BEGIN...END under the
        ' existence test, so on a rerun the foreign key is not added a second time. ANSI_PADDING
        ' is ON while the table is created and is switched OFF right after, which fixes the
        ' padding behaviour recorded for these varchar columns.
        sqlCmd = "USE [WELVATO]; " & _
 " /****** Object:  Table [dbo].[WELVATO_Databases]    Script Date: 03/15/2009 By JaldeDex ******/ " & _
 " SET ANSI_NULLS ON; " & _
 " SET QUOTED_IDENTIFIER ON; " & _
 " SET ANSI_PADDING ON; " & _
 "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Databases]') AND type in (N'U')) " & _
 "BEGIN " & _
 " CREATE TABLE [dbo].[WELVATO_Databases]( " & _
 " " & vbTab & "[DatabaseName] [varchar](50) NOT NULL, " & _
 " [ServerName] [varchar](50) NOT NULL, " & _
 " CONSTRAINT [PK_WELVATO_Databases] PRIMARY KEY CLUSTERED  " & _
" ( " & _
 " [DatabaseName] ASC, " & _
 " [ServerName] Asc" & _
")" & _
 " ) ON [PRIMARY]; " & _
 " SET ANSI_PADDING OFF; " & _
 " ALTER TABLE [dbo].[WELVATO_Databases]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_Databases_WELVATO_Servers] FOREIGN KEY([ServerName]) " & _
 " REFERENCES [dbo].[WELVATO_Servers] ([ServerName]) " & _
 " ON UPDATE CASCADE " & _
 " ON DELETE CASCADE; " & _
 " ALTER TABLE [dbo].[WELVATO_Databases] CHECK CONSTRAINT [FK_WELVATO_Databases_WELVATO_Servers]; " & _
 " END "

        ' The whole script goes in one command, so the SET options, the guard and the CREATE all
        ' run in one batch on the server.
        Command.CommandText = sqlCmd
        Try
            ' No rows are returned and the affected-row count is ignored; only an exception
            ' signals failure.
            Command.ExecuteNonQuery()
        Catch e As Exception

            ' The failure is only shown to the user, and execution goes on to whatever the caller
            ' runs next, even though the later child tables need this one.
            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create WELVATO_Databases Table" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)


        End Try

    End Sub
    ''' <summary>
    ''' Run after Create_WELVATO_Databases, since the foreign key here points at WELVATO_Databases.
    ''' </summary>
    Public Sub Create_WELVATO_DatabaseRoleExclusions()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO
        ' If this table already exists, the guard skips the CREATE, the foreign key and the unique
        ' index. The unique index on (ServerName, DatabaseName, DatabaseRole) rejects a second
        ' exclusion of the same role for the same database. The foreign key lists (DatabaseName,
        ' ServerName) in the parent's key order, and its cascades delete or rename the exclusions
        ' along with the parent database row.
        sqlCmd = "USE [WELVATO]; " & _
 " /****** Object:  Table [dbo].[WELVATO_DatabaseRoleExclusions]    Script Date: 03/15/2009 By JaldeDex ******/ " & _
 " SET ANSI_NULLS ON; " & _
 " SET QUOTED_IDENTIFIER ON; " & _
 " SET ANSI_PADDING ON; " & _
 "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_DatabaseRoleExclusions]') AND type in (N'U')) " & _
 "BEGIN " & _
 " CREATE TABLE [dbo].[WELVATO_DatabaseRoleExclusions]( " & _
 " [WELVATO_DatabaseRoleExclusionsID] [int] IDENTITY(1,1) NOT NULL, " & _
 " [ServerName] [varchar](50) NOT NULL, " & _
 " [DatabaseName] [varchar](50) NOT NULL, " & _
 " [DatabaseRole] [varchar](50) NOT NULL, " & _
 " CONSTRAINT [PK_WELVATO_DatabaseRoleExclusions] PRIMARY KEY CLUSTERED  " & _
 " ( " & _
 " [WELVATO_DatabaseRoleExclusionsID] Asc" & _
") " & _
 " ) ON [PRIMARY]; " & _
 " SET ANSI_PADDING OFF; " & _
 " ALTER TABLE [dbo].[WELVATO_DatabaseRoleExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_DatabaseRoleExclusions_WELVATO_Databases] FOREIGN KEY([DatabaseName], [ServerName]) " & _
 " REFERENCES [dbo].[WELVATO_Databases]([DatabaseName], [ServerName]) " & _
 " ON UPDATE CASCADE " & _
 " ON DELETE CASCADE; " & _
 " ALTER TABLE [dbo].[WELVATO_DatabaseRoleExclusions] CHECK CONSTRAINT [FK_WELVATO_DatabaseRoleExclusions_WELVATO_Databases]; " & _
 "CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_DatabaseRoleExclusions_Server_Database_Role] ON [dbo].[WELVATO_DatabaseRoleExclusions] " & _
 " ([ServerName] ASC,[DatabaseName] ASC,[DatabaseRole] ASC) " & _
 " ON [PRIMARY]; " & _
 " END "


        ' Any failure, including a missing WELVATO_Databases that makes the foreign key fail, is
        ' reported in the message box below and is not rethrown.
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception

            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create WELVATO_DatabaseRoleExclusions Table" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)


        End Try
    End Sub

    ''' <summary>
    ''' Also depends on WELVATO_Databases. The unique index leads with Action, so it allows one row per
    ''' action, server and database.
    ''' </summary>
    Public Sub Create_WELVATO_DatabaseActionExclusions()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO
        ' Same guarded pattern as the role exclusions. The surrogate identity column is the
        ' clustered key, and the unique index on (Action, ServerName, DatabaseName) enforces the
        ' real uniqueness. Because it leads with Action, it also serves lookups by action across
        ' all servers.
        sqlCmd = "USE [WELVATO]; " & _
 " /****** Object:  Table [dbo].[WELVATO_DatabaseActionExclusions]    Script Date: 03/15/2009 By JaldeDex ******/ " & _
 " SET ANSI_NULLS ON; " & _
 " SET QUOTED_IDENTIFIER ON; " & _
 " SET ANSI_PADDING ON; " & _
 "IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_DatabaseActionExclusions]') AND type in (N'U')) " & _
 "BEGIN         " & _
 " CREATE TABLE [dbo].[WELVATO_DatabaseActionExclusions]( " & _
 " [DatabaseActionExclusionsID] [int] IDENTITY(1,1) NOT NULL, " & _
 " [ServerName] [varchar](50) NOT NULL, " & _
 " [DatabaseName] [varchar](50) NOT NULL, " & _
 " [Action] [varchar](50) NOT NULL, " & _
 " CONSTRAINT [PK_WELVATO_DatabaseActionExclusions] PRIMARY KEY CLUSTERED  " & _
 " ( " & _
 " [DatabaseActionExclusionsID] Asc" & _
")" & _
 " ) ON [PRIMARY]; " & _
 " SET ANSI_PADDING OFF; " & _
 " ALTER TABLE [dbo].[WELVATO_DatabaseActionExclusions]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_DatabaseActionExclusions_WELVATO_Databases] FOREIGN KEY([DatabaseName], [ServerName]) " & _
 " REFERENCES [dbo].[WELVATO_Databases]([DatabaseName], [ServerName]) " & _
 " ON UPDATE CASCADE " & _
 " ON DELETE CASCADE; " & _
 " ALTER TABLE [dbo].[WELVATO_DatabaseActionExclusions] CHECK CONSTRAINT [FK_WELVATO_DatabaseActionExclusions_WELVATO_Databases]; " & _
 " CREATE UNIQUE NONCLUSTERED INDEX [IX_DatabaseActionExclusion_Action_SVR_DB] ON [dbo].[WELVATO_DatabaseActionExclusions] " & _
 "  ([Action] ASC,[ServerName] ASC,[DatabaseName] ASC) " & _
 " ON [PRIMARY]; " & _
 " END "

        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception

            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create WELVATO_DatabaseActionsExclusions Table" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)


        End Try
    End Sub
    ''' <summary>
    ''' The existence check and CREATE use the name WELVATO_Database_Ignore_Records, not the name in
    ''' this Sub.
    ''' </summary>
    Public Sub Create_WELVATO_Database_Ignore_Records_Table()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO
        ' Grantee, Object and Action may be NULL, yet they are part of the unique index. SQL
        ' Server treats NULLs as equal in a unique index, so only one row may exist per server and
        ' database with, for example, Grantee NULL, Object NULL and Action 'X'. IgnoreFlag is a
        ' required single character. As with the other child tables, rows cascade from
        ' WELVATO_Databases on update and delete.
        sqlCmd = "USE [WELVATO]; " & _
 " /****** Object:  Table [dbo].[WELVATO_Database_Ignore_Records_Table]    Script Date: 03/15/2009 By JaldeDex ******/ " & _
 " SET ANSI_NULLS ON; " & _
 " SET QUOTED_IDENTIFIER ON; " & _
 " SET ANSI_PADDING ON; " & _
 " IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[WELVATO_Database_Ignore_Records]') AND type in (N'U')) " & _
 "BEGIN " & _
 " CREATE TABLE [dbo].[WELVATO_Database_Ignore_Records]( " & _
 " [WELVATO_Database_Ignore_Records_ID] [int] IDENTITY(1,1) NOT NULL, " & _
 " [ServerName] [varchar](50) NOT NULL, " & _
 " [DatabaseName] [varchar](50) NOT NULL, " & _
 " [Grantee] [varchar](100) NULL, " & _
 " [Object] [varchar](100) NULL, " & _
 " [Action] [varchar](100) NULL, " & _
 " [IgnoreFlag] [char](1) NOT NULL, " & _
 " CONSTRAINT [PK_WELVATO_Database_Ignore_Records] PRIMARY KEY CLUSTERED  " & _
  " ( " & _
 " [WELVATO_Database_Ignore_Records_ID] Asc" & _
")" & _
 " ) ON [PRIMARY]; " & _
 " SET ANSI_PADDING OFF; " & _
 " ALTER TABLE [dbo].[WELVATO_Database_Ignore_Records]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_Database_Ignore_Records] FOREIGN KEY([DatabaseName], [ServerName]) " & _
    " REFERENCES [dbo].[WELVATO_Databases]([DatabaseName], [ServerName]) " & _
 " ON UPDATE CASCADE " & _
 " ON DELETE CASCADE; " & _
 " ALTER TABLE [dbo].[WELVATO_Database_Ignore_Records] CHECK CONSTRAINT [FK_WELVATO_Database_Ignore_Records]; " & _
 " CREATE UNIQUE NONCLUSTERED INDEX [IX_WELVATO_Database_Ignore_Records_Svr_DB_Grant_Obj_Act] ON [dbo].[WELVATO_Database_Ignore_Records] " & _
  "  ([ServerName] ASC,[DatabaseName] ASC,[Grantee] ASC,[Object] ASC,[Action] ASC) " & _
" ON [PRIMARY] " & _
 " END "


        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception

            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create WELVATO_Database_Ignore_Records Table" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)


        End Try
    End Sub
    ''' <summary>
    ''' Brings CK_ServerType on WELVATO_FailedJobsClientConfig up to the current list of allowed
    ''' ServerType values by dropping the constraint and adding it again. It is meant for a database
    ''' created by an earlier run; on a new database the constraint comes from
    ''' Create_WELVATO_Table_Constraints.
    ''' </summary>
    Public Sub Update_WELVATO_Table_Constraints()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO
        ' The DROP and the ADD run in one batch. WITH CHECK makes SQL Server test every existing
        ' row, so the ADD fails if any row holds a ServerType outside the seven listed values. The
        ' value list here matches the one in Create_WELVATO_Table_Constraints; change both
        ' together.
        sqlCmd = "USE [WELVATO] " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsClientConfig] DROP CONSTRAINT [CK_ServerType]" & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsClientConfig]  WITH CHECK ADD  CONSTRAINT [CK_ServerType] CHECK  (([ServerType]=(2005) OR [ServerType]=(2000) OR [ServerType]=(2008) OR [ServerType]=(2017) OR [ServerType]=(2014) OR [ServerType]=(2012) OR [ServerType]=(2016))) "

        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' The error text is matched as a substring, so the silent exit depends on the wording
            ' of the server's error message.
            If e.Message.Contains("already an object") Then Exit Sub
            ' Every other failure, such as a DROP when the constraint does not exist, is shown
            ' only as a warning and is not rethrown.
            System.Windows.Forms.MessageBox.Show("WARNING: Unable to Update Database Constraints. This message can be ignored if updating an already existing database." & ControlChars.CrLf & e.Message.ToString, "Warning", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' The three WELVATO_FailedJobs* tables named here must exist before this runs.
    ''' </summary>
    Public Sub Create_WELVATO_Table_Constraints()
        ' The seven statements run as one batch and must run in this order. Each ADD is followed
        ' by CHECK CONSTRAINT so the constraint is enabled and trusted.
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO

        ' The two foreign keys cascade from WELVATO_FailedJobsClientConfig.ServerName, so renaming
        ' or deleting a configured server also renames or deletes its history and notification
        ' rows. The email check needs more than three characters and an '@' somewhere. For example
        ' 'a@b' (length 3) is rejected, while 'a@bc' passes.
        sqlCmd = "USE [WELVATO] " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsClientConfig]  WITH CHECK ADD  CONSTRAINT [CK_ServerType] CHECK  (([ServerType]=(2005) OR [ServerType]=(2000) OR [ServerType]=(2008) OR [ServerType]=(2014) OR [ServerType]=(2017) OR [ServerType]=(2012) OR [ServerType]=(2016))) " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsClientConfig] CHECK CONSTRAINT [CK_ServerType] " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsHistory]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_FailedJobsHistory_WELVATO_FailedJobsClientConfig] FOREIGN KEY([ServerName]) REFERENCES [dbo].[WELVATO_FailedJobsClientConfig]([ServerName]) ON UPDATE CASCADE ON DELETE CASCADE " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsHistory] CHECK CONSTRAINT [FK_WELVATO_FailedJobsHistory_WELVATO_FailedJobsClientConfig] " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsNotifications]  WITH CHECK ADD  CONSTRAINT [FK_WELVATO_FailedJobsNotifications_WELVATO_FailedJobsClientConfig] FOREIGN KEY([ServerName]) REFERENCES [dbo].[WELVATO_FailedJobsClientConfig]([ServerName]) ON UPDATE CASCADE ON DELETE CASCADE " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsNotifications] CHECK CONSTRAINT [FK_WELVATO_FailedJobsNotifications_WELVATO_FailedJobsClientConfig] " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsNotifications]  WITH CHECK ADD  CONSTRAINT [CK__WELVATOFailedNotf_email] CHECK  ((len([Email])>(3) AND patindex('%@%',[Email])<>(0))) " & _
"ALTER TABLE [dbo].[WELVATO_FailedJobsNotifications] CHECK CONSTRAINT [CK__WELVATOFailedNotf_email] "

        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' A rerun against a database that already has these constraints ends here silently.
            ' The match depends on the server's message text.
            If e.Message.Contains("already an object") Then Exit Sub
            System.Windows.Forms.MessageBox.Show("WARNING: Unable to Create Database Constraints. This message can be ignored if updating an already existing database." & ControlChars.CrLf & e.Message.ToString, "Warning", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' CREATE TRIGGER has to be the first statement in its batch, which is why there is no USE
    ''' prefix. The trigger lands in whatever database CN_WELVATO is currently using.
    ''' </summary>
    Public Sub Create_WELVATO_Triggers()
        ' No summary repeats here: the trigger body is a single CREATE TRIGGER batch, and success
        ' depends on the session already being in WELVATO from an earlier USE.
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO
        ' The trigger fires only when an UPDATE sets Resolution or Resolved. It reads one
        ' Resolved/Resolution pair from the table joined to inserted; in a multi-row update the
        ' variables hold one row's values, while the follow-up UPDATEs affect every joined row.
        ' Case 1: Resolved = 1 and Resolution is at least 4 characters (LEN ignores trailing
        ' spaces, so 'abc' or all spaces fail). Then ResolvedDate and Resolvedby are stamped and '
        ' [login]' is appended. If that length test fails, the row is reset to Resolution '' and
        ' Resolved 0, and error 16 is raised. Case 2: Resolved set with a NULL Resolution also
        ' resets Resolved and raises an error. Otherwise, a Resolution longer than one character
        ' gets the login suffix.
        sqlCmd = " Create TRIGGER [dbo].[TR_WELVATO_Update_Resolved_Date]  ON  [dbo].[WELVATO_FailedJobsHistory]  AFTER UPDATE AS         If (update(Resolution) Or update(Resolved)) " & _
"BEGIN " & _
"SET NOCOUNT ON; " & _
"declare @Resolution as varchar(512), @Resolved as bit, @LastUser as varchar(100) " & _
"set @LastUser = SYSTEM_USER " & _
"Select @Resolved = a.Resolved,  @Resolution = a.Resolution from inserted i, WELVATO_FailedJobsHistory a where i.ID_WELVATO_FailedJobsHistory = a.ID_WELVATO_FailedJobsHistory " & _
	vbTab & "If (@Resolved = 1 and @Resolution is not null) " & _
	"BEGIN " & _
		"if len(@Resolution) > 3 and @Resolution <> '    ' " & _
		"BEGIN " & _
			"update WELVATO_FailedJobsHistory set ResolvedDate = getdate(), Resolvedby = SYSTEM_USER, " & _
				"Resolution = a.Resolution + ' [' + @LastUser + ']'        from inserted i, WELVATO_FailedJobsHistory a " & _
					"where i.ID_WELVATO_FailedJobsHistory = a.ID_WELVATO_FailedJobsHistory " & _
		"END" & vbTab & _
	"Else " & _
		"BEGIN " & _
		"update WELVATO_FailedJobsHistory set Resolution = '', Resolved = 0 from inserted i, WELVATO_FailedJobsHistory a " & _
				"where i.ID_WELVATO_FailedJobsHistory = a.ID_WELVATO_FailedJobsHistory " & _
		"RAISERROR('Resolution requiers at least 4 characters and cannot be spaces',16,1) " & _
		"END" & vbTab & _
	"END" & vbTab & _
	"ELSE             " & _
            "BEGIN if (@Resolved > 0 and @Resolution is null) " & _
	    "BEGIN update WELVATO_FailedJobsHistory set Resolved = 0 from inserted i, WELVATO_FailedJobsHistory a " & _
            "where(i.ID_WELVATO_FailedJobsHistory = a.ID_WELVATO_FailedJobsHistory) " & _
            "RAISERROR('If Resolved is checked you must enter a valid Resolution.',16,1) " & _
            "END" & vbTab & _
	    " Else " & _
		    "BEGIN " & _
            "If len(@Resolution) > 1 " & _
            "BEGIN update WELVATO_FailedJobsHistory set Resolution = a.Resolution + ' [' + @LastUser + ']'   from inserted i, WELVATO_FailedJobsHistory a where i.ID_WELVATO_FailedJobsHistory = a.ID_WELVATO_FailedJobsHistory " & _
            "END" & vbTab & _
		    vbTab & _
		    "END" & vbTab & _
	    " END" & vbTab & _
    "END" & vbTab
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' An existing trigger is left as it is; the body is not reapplied with ALTER, so
            ' changes to this text do not reach a database that already has the trigger.
            If e.Message.Contains("already an object") Then Exit Sub
            System.Windows.Forms.MessageBox.Show("WARNING: Unable to Create Database Triggers. This message can be ignore if updating an existing WELVATO Database" & ControlChars.CrLf & e.Message.ToString, "Warning", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the scalar function that formats an integer time of day for display. The Select
    ''' procedure calls it, so this must run first.
    ''' </summary>
    Public Sub Create_Function_WELVATO_TimeFromInt()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO

        ' Left-pads to six digits and inserts colons. For example 93015 becomes '00000093015', its
        ' right six are '093015', and the result is '09:30:15'. A value with more than six digits
        ' keeps only its last six, so 1234567 gives '23:45:67'.
        sqlCmd = " Create function WELVATO_TimeFromInt( @Time int ) " & _
                "Returns varchar(10) " & _
                "as " & _
                "begin " & _
                "declare @chrTime Char(6) " & _
                "Set @ChrTime = Right('000000' + Cast(@Time as Varchar), 6) " & _
                "Return Cast(Left(@ChrTime, 2) + ':' + Substring(@ChrTime, 3,2) + ':' + Right(@ChrTime, 2) as varchar(10)) " & _
                "End; " & _
                ""
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' Only the full "There is already an object" text counts as already created. An
            ' existing function stays unchanged, because no ALTER is attempted.
            If e.Message.Contains("There is already an object") Then Exit Sub
            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Function WELVATO_TimeFromInt" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the scalar function that joins separate integer date and time values into one
    ''' DateTime.
    ''' </summary>
    Public Sub Create_Function_WELVATO_DateTimefromInt()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Command.Connection = CN_WELVATO


        ' The date int is cast to its digit string and joined with a space to the time, padded as
        ' in WELVATO_TimeFromInt, and the whole string is cast to DateTime. An eight-digit date is
        ' read in the unseparated yyyymmdd form. For a time of 93015 the time part is '09:30:15'.
        ' Any string SQL Server cannot parse, for example a minutes part over 59, makes the
        ' function raise a conversion error for that row.
        sqlCmd = " Create Function WELVATO_DateTimeFromInt( @Date int, @Time int ) RETURNS DateTime AS BEGIN " & _
                "Declare @chrTime Char(6) " & _
                "Set @ChrTime = Right('000000' + Cast(@Time as Varchar), 6) " & _
                "Return Cast(Cast(@Date as varchar) + ' ' + Left(@ChrTime, 2) + ':' + Substring(@ChrTime, 3,2) + ':' + Right(@ChrTime, 2) as Datetime) " & _
                "End; " & _
                ""
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' As with WELVATO_TimeFromInt, an existing function is kept and the new text is not
            ' applied.
            If e.Message.Contains("There is already an object") Then Exit Sub
            System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Function WELVATO_DateTimefromInt" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Deploys the archive procedure by trying CREATE and, if the object exists, running ALTER with
    ''' the same body. Reruns therefore always leave the current definition in place.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_ArchiveFailedJobs()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Dim sqlCmdAlter As String
        Dim sqlRest As String


        ' The CREATE and ALTER headers differ only in their first keyword, so they share sqlRest
        ' and cannot drift apart.
        sqlCmd = "CREATE procedure [dbo].[WELVATO_Failed_Jobs_ArchiveFailedJobs] "
        sqlCmdAlter = "ALTER procedure [dbo].[WELVATO_Failed_Jobs_ArchiveFailedJobs] "

        ' Copies all WELVATO_FailedJobs rows into WELVATO_FailedJobsHistory, then deletes
        ' WELVATO_FailedJobs only if the insert reported no error. It returns 0 on success, otherwise
        ' the insert's error code.
        sqlRest = "as set NoCount on  " & _
" declare  @result int, @ErrorMsg varchar(500), @execStr NVarChar(4000), @Date datetime, @ErrorCode int   " & _
    "    insert into WELVATO_FailedJobsHistory ( [ServerName], [Job_Name], [Enabled], [Status], [run_date], [run_time], [run_duration], [message], [instance_id], [database_name], [step_id] ) " & _
"select  [ServerName], [Job_Name], [Enabled], [Status], [run_date], [run_time], [run_duration], [message], [instance_id], [database_name], [step_id]  from WELVATO_FailedJobs " & _
"set @ErrorCode = @@Error " & _
"if @ErrorCode = 0 " & _
"begin " & _
"delete from WELVATO_FailedJobs " & _
"goto SuccessProc " & _
"End " & _
"goto ErrorProc " & _
"SuccessProc: " & _
"return 0  /* success */ " & _
"ErrorProc: " & _
"if @ErrorMsg is not null and @ErrorMsg <> '' " & _
"RAISERROR ( @ErrorMsg, 16, 1) " & _
"return @Errorcode /* failure */ "

        ' Both full statements are built before execution, so the retry below needs no string
        ' work.
        sqlCmd = sqlCmd & sqlRest
        sqlCmdAlter = sqlCmdAlter & sqlRest

        Command.Connection = CN_WELVATO
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' The ALTER is tried only for the "already an object" error. Any other CREATE failure
            ' goes straight to the message box without a retry.
            If e.Message.Contains("already an object") Then
                Command.CommandText = sqlCmdAlter
                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_ArchiveFailedJobs" & ControlChars.CrLf & ex.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
                End Try
            Else
                System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_ArchiveFailedJobs" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same CREATE-then-ALTER deployment as the archive procedure. This one needs WELVATO_TimeFromInt
    ''' to exist first.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Select()
        ' No parameter is required beyond those in sqlRest; the caller passes all six on every
        ' call.
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Dim sqlCmdAlter As String
        Dim sqlRest As String

        sqlCmd = "Create PROCEDURE [dbo].[WELVATO_Failed_Jobs_Select]  "
        sqlCmdAlter = "Alter PROCEDURE [dbo].[WELVATO_Failed_Jobs_Select]  "

        Command.Connection = CN_WELVATO
        ' @Server or @Database equal to 'All'/'ALL' become NULL, and the ISNULL comparison then
        ' matches every row. The extra OR clause is needed because Database_Name = Database_Name
        ' is not true for a NULL value. Without it, rows with no database would disappear when all
        ' databases are asked for. @Resolved chooses the branch: 1 returns resolved rows only, 0
        ' returns rows whose Resolved is not 1, and any other value returns all rows. @Message is
        ' used as a LIKE pattern, so the caller supplies any wildcards, such as '%'. Run_date is
        ' compared as between @FromDate and @ToDate.
        sqlRest = "@Server as varchar(25), @Database as varchar(50), @Resolved as int, @FromDate as varchar(10), @ToDate as varchar(10), @Message as varchar(180) " & _
 "AS " & _
 "declare @Error as int " & _
"BEGIN " & _
"SET NOCOUNT ON; " & _
"If @Server = 'All' set @Server = null " & _
"IF @Database = 'ALL' set @Database = null " & _
vbTab & "IF @Resolved = 1 " & _
"BEGIN " & _
"select serverName ""Server"", Database_Name ""Database"", Job_Name ""Job Name"", Step_id ""Step ID"",  convert(varchar(30),cast(cast(Run_date as varchar(10)) as datetime),111) as ""Run Date"", " & _
"[dbo].WELVATO_TimeFromInt(Run_time) ""Run Time"", run_Duration ""Duraton HHMMSS"", Message, Resolved, Resolvedby ""Resolved By"", ResolvedDate ""Resolved Date"", " & _
"Resolution, FailureCount ""Failure Count"", ID_WELVATO_FailedJobsHistory ""ID"" from WELVATO_FailedJobsHistory " & _
"Where Servername = isnull(@Server, Servername) and (Database_Name = isnull(@Database, Database_Name) or (Database_name is null and @Database is null)) and Resolved = 1  and " & _
"run_date between @FromDate and @ToDate and Message like @Message " & _
"set @Error = @@Error " & _
"End " & _
"Else " & _
 "BEGIN  " & _
 "IF @Resolved = 0 BEGIN " & _
 "print @FromDate " & _
     "print @Todate " & _
        "select serverName ""Server"", Database_Name ""Database"", Job_Name ""Job Name"", Step_id ""Step ID"",  convert(varchar(30),cast(cast(Run_date as varchar(10)) as datetime),111) as ""Run Date"", " & _
"[dbo].WELVATO_TimeFromInt(Run_time) ""Run Time"", run_Duration ""Duraton HHMMSS"", Message, Resolved, Resolvedby ""Resolved By"", ResolvedDate ""Resolved Date"", " & _
"Resolution, FailureCount ""Failure Count"", ID_WELVATO_FailedJobsHistory ""ID"" from WELVATO_FailedJobsHistory " & _
"Where Servername = isnull(@Server, Servername) and (Database_Name = isnull(@Database, Database_Name) or (Database_name is null and @Database is null)) and Resolved <> 1 and " & _
"run_date between @FromDate and @ToDate and Message like @Message " & _
  "set @Error = @@Error " & _
   "End " & _
   "ELSE BEGIN  " & _
    "select serverName ""Server"", Database_Name ""Database"", Job_Name ""Job Name"", Step_id ""Step ID"",  convert(varchar(30),cast(cast(Run_date as varchar(10)) as datetime),111) as ""Run Date"", " & _
"[dbo].WELVATO_TimeFromInt(Run_time) ""Run Time"", run_Duration ""Duraton HHMMSS"", Message, Resolved, Resolvedby ""Resolved By"", ResolvedDate ""Resolved Date"", " & _
"Resolution, FailureCount ""Failure Count"", ID_WELVATO_FailedJobsHistory ""ID"" from WELVATO_FailedJobsHistory " & _
"Where Servername = isnull(@Server, Servername) and (Database_Name = isnull(@Database, Database_Name) or (Database_name is null and @Database is null)) and " & _
"run_date between @FromDate and @ToDate and Message like @Message " & _
"set @Error = @@Error " & _
"End " & _
"End " & _
"Return @Error " & _
"End " & _
";"



        ' The same body is attached to both headers, so CREATE on a new database and ALTER on an
        ' existing one produce the same procedure.
        sqlCmd = sqlCmd & sqlRest
        sqlCmdAlter = sqlCmdAlter & sqlRest

        Command.Connection = CN_WELVATO
        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' On a rerun the CREATE fails with "already an object" and the ALTER replaces the
            ' body. A failure of that ALTER, for example because WELVATO_TimeFromInt is missing,
            ' is reported using the ALTER's own exception.
            If e.Message.Contains("already an object") Then
                Command.CommandText = sqlCmdAlter
                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Select" & ControlChars.CrLf & ex.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
                End Try
            Else
                System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Select" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Deploys the parameterless procedure that lists notification settings, using the same
    ''' CREATE-then-ALTER handling as the other two procedures.
    ''' </summary>
    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Email_Select()
        Dim Command As OleDbCommand = New OleDbCommand
        Dim sqlCmd As String
        Dim sqlCmdAlter As String
        Dim sqlRest As String

        sqlCmd = "CREATE PROCEDURE [dbo].[WELVATO_Failed_Jobs_Email_Select]  "
        sqlCmdAlter = "ALTER PROCEDURE [dbo].[WELVATO_Failed_Jobs_Email_Select]  "
        Command.Connection = CN_WELVATO

        ' Returns every WELVATO_FailedJobsNotifications row, with no filter, sorted by server and
        ' then database. Callers that depend on that order rely on this ORDER BY.
        sqlRest = "AS " & _
"BEGIN " & _
"SET NOCOUNT ON; " & _
"select ServerName, Database_name, Enabled, Email, PositiveConfirmation, ID_FailedJobsNotifications " & _
 "From WELVATO_FailedJobsNotifications " & _
 "Order by ServerName, database_Name " & _
"End; "

        sqlCmd = sqlCmd & sqlRest
        sqlCmdAlter = sqlCmdAlter & sqlRest

        Command.CommandText = sqlCmd
        Try
            Command.ExecuteNonQuery()
        Catch e As Exception
            ' As with the other procedures, an existing procedure is replaced through ALTER, and
            ' any other error is shown without a retry.
            If e.Message.Contains("already an object") Then
                Command.CommandText = sqlCmdAlter
                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Email_Select" & ControlChars.CrLf & ex.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
                End Try
            Else
                System.Windows.Forms.MessageBox.Show("ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Email_Select" & ControlChars.CrLf & e.Message.ToString, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, Windows.Forms.MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

End Module
