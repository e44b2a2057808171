-- The WELVATO database for the SQL Server stand-in (SQLite): the tables the suite's SqlClient
-- statements use, their columns as the program's own CREATE TABLE statements make them
-- (001_PRIVENO/src/ModLocal.2.vb, ModLocal.3.vb), and the rows that creation inserts.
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
