-- The WELVATO database for the SQL Server stand-in (SQLite): the tables the suite's SqlClient
-- statements use, their columns as the program's own CREATE TABLE statements make them
-- (PRIVENO/src/ModLocal.CreateTables.vb, ModLocal.CreateHistoryAndServerTables.vb and
-- ModLocal.CreateDatabaseTablesAndFunctions.vb), and the rows that creation inserts.
CREATE TABLE CalroZo_Configuration (
    TimerShortInterval int NULL, TimerLongInterval int NULL, RunWELVATOAsService bit NULL);
INSERT INTO CalroZo_Configuration (TimerShortInterval, TimerLongInterval, RunWELVATOAsService) VALUES (2, 10, 0);

CREATE TABLE WELVATO_Server_Messages (
    ServerInstance varchar(150) NOT NULL,
    message_ID int NOT NULL,
    ServerName varchar(150) NOT NULL,
    rank int NOT NULL,
    Insertdate datetime NOT NULL DEFAULT (datetime('now', 'localtime')),
    Message varchar(2000) NOT NULL,
    PRIMARY KEY (ServerInstance, message_ID));

CREATE TABLE WELVATO_Configuration (
    WELVATO_Configuration_ID integer PRIMARY KEY AUTOINCREMENT,
    [Group] varchar(50) NOT NULL,
    Setting varchar(100) NOT NULL,
    SettingValue varchar(500) NOT NULL,
    Description varchar(150) NULL);
INSERT INTO WELVATO_Configuration ([Group], Setting, SettingValue) VALUES ('myquery', 'SQL Library', 'C:\');

CREATE TABLE WELVATO_Perfmon_Configuration (
    Timer_Interval int NOT NULL,
    Service_enabled bit NULL,
    Log_File varchar(500) NULL,
    Query_Data_Collection_enabled bit NULL,
    Query_Data_retention int NULL,
    Performance_History_retention int NULL);
INSERT INTO WELVATO_Perfmon_Configuration (Timer_Interval, Service_Enabled, Log_File, Query_Data_Collection_enabled, Query_Data_retention, Performance_History_retention)
    VALUES (2, 1, NULL, 1, 7, 30);

CREATE TABLE WELVATO_Perfmon_Data_History (
    Server_Counter_ID int NOT NULL,
    Read_Date datetime NOT NULL,
    Result numeric(22, 4) NOT NULL,
    PRIMARY KEY (Server_Counter_ID, Read_Date));

CREATE TABLE WELVATO_Perfmon_Query_Impact_History (
    Perfmon_Query_Impact_ID integer PRIMARY KEY AUTOINCREMENT,
    impact int NULL,
    last_logical_read int NULL,
    last_logical_write int NULL,
    last_worker_time int NULL,
    last_elapsed_time int NULL,
    sql_text varchar(8000) NULL,
    InsertDate datetime NULL,
    Database_Name varchar(150) NULL,
    Server_name varchar(150) NULL,
    last_execute_date datetime NULL);

CREATE TABLE WELVATO_Perfmon_Server_Counters (
    Server_Counter_ID integer PRIMARY KEY AUTOINCREMENT,
    WinServer varchar(250) NOT NULL,
    Category varchar(250) NOT NULL,
    Counter varchar(250) NOT NULL,
    Instance varchar(250) NULL);

CREATE TABLE WELVATO_Perfmon_Servers (
    WinServer varchar(250) NOT NULL PRIMARY KEY,
    WinServerEnabled bit NOT NULL);

CREATE TABLE WELVATO_Perfmon_SQL_Servers (
    SQLServer varchar(150) NOT NULL PRIMARY KEY,
    WinServer varchar(150) NOT NULL,
    SQLServerEnabled bit NULL);

CREATE TABLE WELVATO_FailedJobsClientConfig (
    ServerName sysname NOT NULL PRIMARY KEY,
    ServerType varchar(25) NULL,
    Sequence int NULL,
    Enabled bit NULL);

CREATE TABLE WELVATO_FailedJobsHistory (
    ID_WELVATO_FailedJobsHistory integer PRIMARY KEY AUTOINCREMENT,
    ServerName sysname NULL,
    Job_Name nvarchar(128) NULL,
    Enabled varchar(8) NULL,
    Status varchar(11) NULL,
    run_date int NOT NULL,
    run_time int NOT NULL,
    run_duration int NOT NULL,
    message varchar(8000) NULL,
    Resolved bit NOT NULL DEFAULT 0,
    ResolvedBy varchar(255) NULL,
    ResolvedDate datetime NULL,
    Resolution varchar(512) NULL,
    instance_id int NULL,
    Database_name varchar(50) NULL,
    Step_id int NULL,
    FailureCount int NULL DEFAULT 1);

CREATE TABLE WELVATO_Job_Filters (
    instance_name varchar(150) NOT NULL,
    job_name varchar(250) NOT NULL,
    ignore_until_date datetime NULL,
    ignore_always bit NULL,
    ignore_if_recent_success bit NULL,
    recent_success_difference int NULL,
    PRIMARY KEY (instance_name, job_name));

CREATE TABLE WELVATO_Baseline_Header (
    Baseline_ID integer PRIMARY KEY AUTOINCREMENT,
    ServerInstance varchar(150) NOT NULL,
    CreatedDate datetime NOT NULL,
    WELVATOScore int NULL,
    CurveScore int NULL,
    TestType varchar(25) NULL,
    TotalTime int NULL);

CREATE TABLE WELVATO_Baseline_Detail (
    Baseline_Detail_ID integer PRIMARY KEY AUTOINCREMENT,
    Baseline_ID int NOT NULL,
    TestName varchar(500) NOT NULL,
    TestTime time(7) NULL,
    TestAmount numeric(18, 4) NULL);

CREATE TABLE WELVATO_MyQuery (
    Name varchar(35) NOT NULL PRIMARY KEY,
    Parent varchar(35) NOT NULL,
    Row int NOT NULL,
    SQLCode varchar NOT NULL);

CREATE TABLE WELVATO_Tips (
    WELVATO_Tips_ID int NOT NULL PRIMARY KEY,
    enabled bit NOT NULL DEFAULT 1,
    nextup bit NULL,
    message varchar(2000) NOT NULL);
INSERT INTO WELVATO_Tips (WELVATO_Tips_ID, enabled, nextup, message) VALUES
    (1, 1, 0, 'This screen, Database Statistics is your main starting point for database diagnostics, ' || char(13) || 'from here you are in command of an arsenal of tools to diagnose problems. Use the DMV  ' || char(13) || 'Scripts to gather data about index and query performance, the icons at the left can ' || char(13) || 'help you diagnose hardware issues, The red cross can do a complete system check, find ' || char(13) || 'failed jobs with the jolly roger icon, select the shield to start monitoring security. '),
    (2, 1, 0, 'The install of WELVATO includes a service called WELVATO History Collector. In order' || char(13) || 'to take advantage of long term history collection of queries, and performance.' || char(13) || 'You need to configure this service to use an account with local Administrator' || char(13) || 'access. The WELVATO database is also required and the user account associated with' || char(13) || 'the History service must have database owner access on the WELVATO database.'),
    (3, 1, 0, 'WELVATO''s dashboard Server Performance Summary can show you at a glance how your ' || char(13) || 'server is running. It''s a Top 10 list of high impact queries plus an array of ' || char(13) || 'performance statistics to help you diagnose problem areas with your server.'),
    (4, 1, 0, 'The WELVATO database is required for some of the functionality to be enabled. Like failed' || char(13) || 'jobs, replication monitoring, and history collection. If you have not created a WELVATO ' || char(13) || 'database yet, go to the WELVATO configuration setup and enter the server name of the server ' || char(13) || 'where you wish to create the WELVATO database and select the options to create the database.'),
    (5, 1, 0, 'WELVATO has many tools for fine tuning your databases don''t forget to check them out. WELVATO can ' || char(13) || 'find un-used indexes, make recomendations for new indexes, show you statistics about queries' || char(13) || 'show you which database files are under performing, find query plans in need of parametization, ' || char(13) || 'open up the DMV scripts to get started.'),
    (6, 1, 0, 'No need to go searching for failed jobs, WELVATO has you covered. Just check the box' || char(13) || 'in the server configuration menu to ''Check for failed jobs'' and going forward,' || char(13) || 'WELVATO will always alert you whenever a job has failed and will even show you the ' || char(13) || 'failure message. Note this feature requires the WELVATO database to be installed'),
    (7, 1, 0, 'WELVATO has a powerful tool for charting performance and query history. ' || char(13) || 'Under tools select performance history, all performance monitors are ' || char(13) || 'available. Make sure you read the help manual on how to configure, and' || char(13) || 'the WELVATO History collector service must be running.'),
    (8, 1, 0, 'Having trouble finding referencs to specific objects, WELVATO''s search tool' || char(13) || 'can find any word inside of a query, trigger, function, table, constraint' || char(13) || 'view, or plan guide. It can even conduct that search across multiple ' || char(13) || 'databases at the same time. '),
    (9, 1, 0, 'Need help checking a query, or even a script with multiple queries. WELVATO''s' || char(13) || 'SQL Code Check can scan your queries for issues that may degrade performance,' || char(13) || 'modify security, or change data. '),
    (10, 1, 0, 'Replication monitoring just got easy. WELVATO''s Replicaton monitor can keep a close' || char(13) || 'check on your replication. Set up replication in the server configuration menu. After' || char(13) || 'the initial setup WELVATO will inform you whenever tables are not in sync.'),
    (11, 1, 0, 'Having trouble load balancing your backups so they all don''t start at the same time. ' || char(13) || 'WELVATO''s ''Compare all Servers'' in the Tools menu can give you the backup times of' || char(13) || 'all your servers in a single report enabling you to balance your backup times.'),
    (12, 1, 0, 'Does your server need a checkup. Find the big Red Cross in the main menu. It''s like' || char(13) || 'having a personal physician for your server when thing are not going well. It' || char(13) || 'will check your server for common problem areas like slow performance, security, ' || char(13) || 'and integrity.'),
    (13, 1, 0, 'By right clicking on the button labled ''CFG'' in the toolbar, you can' || char(13) || 'open up a menu of additional settings for configuring the toolbar'),
    (14, 1, 0, 'Saving your configuration is a 3 step process  ' || char(13) || '1: Enter your data, at a minimum supply the server name, and alias. Use EZ Setup ' || char(13) || 'to speed things up. ' || char(13) || '2: Select ''Save Current Record'' prior to moving to the next server or tab this' || char(13) || 'temporarily saves your changes in memory. ' || char(13) || '3: Select ''Save Configuration'' this will permanantly save your settings by writing' || char(13) || 'an .ini file in your WELVATO directory.');

CREATE TABLE WELVATO_ServerUserExclusions (
    ServerUserExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    UserName varchar(100) NOT NULL);

CREATE TABLE WELVATO_Servers (
    ServerName varchar(50) NOT NULL PRIMARY KEY,
    ServerVersion varchar(10) NULL);

CREATE TABLE WELVATO_ServerRoleExclusions (
    ServerRoleExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    Roles varchar(100) NOT NULL);

CREATE TABLE WELVATO_Server_RecordExclusions (
    ServerRecordExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    UserName varchar(100) NOT NULL,
    Role varchar(100) NOT NULL);

CREATE TABLE WELVATO_Server_Ignore_Records (
    WELVATO_Server_Ignore_Records_ID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NULL,
    UserName varchar(100) NULL,
    GroupName varchar(100) NULL,
    IgnoreFlag char(1) NOT NULL);

CREATE TABLE WELVATO_ObjectExclusions (
    WELVATO_ObjectExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NOT NULL,
    grantee varchar(100) NULL,
    object varchar(100) NULL,
    action varchar(100) NULL);

CREATE TABLE WELVATO_DatabaseUserExclusions (
    DatabaseUserExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NOT NULL,
    username varchar(100) NOT NULL);

CREATE TABLE WELVATO_Databases (
    DatabaseName varchar(50) NOT NULL,
    ServerName varchar(50) NOT NULL,
    PRIMARY KEY (DatabaseName, ServerName));

CREATE TABLE WELVATO_DatabaseRoleExclusions (
    WELVATO_DatabaseRoleExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NOT NULL,
    DatabaseRole varchar(50) NOT NULL);

CREATE TABLE WELVATO_DatabaseActionExclusions (
    DatabaseActionExclusionsID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NOT NULL,
    Action varchar(50) NOT NULL);

CREATE TABLE WELVATO_Database_Ignore_Records (
    WELVATO_Database_Ignore_Records_ID integer PRIMARY KEY AUTOINCREMENT,
    ServerName varchar(50) NOT NULL,
    DatabaseName varchar(50) NOT NULL,
    Grantee varchar(100) NULL,
    Object varchar(100) NULL,
    Action varchar(100) NULL,
    IgnoreFlag char(1) NOT NULL);
