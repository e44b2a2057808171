Imports System.Data.OleDb

Partial Module ModLocal

#Region " Stored Procedures "

    Public Sub Create_Procedure_WELVATO_Failed_Jobs_SMTPMail()
        Dim Cmd As OleDbCommand = New OleDbCommand()
        Dim sp_Create As String
        Dim sp_Alter As String
        Dim sql As String

        sp_Create = "Create     Procedure [dbo].[WELVATO_Failed_Jobs_SMTPMail]  "
        sp_Alter = "Alter     Procedure [dbo].[WELVATO_Failed_Jobs_SMTPMail]  "

        sql = _
            "@vcTo           varchar(2048) = null, " & _
            "@vcBody         varchar(8000) = '', " & _
            "@vcSubject      varchar(255)  = null, " & _
            "@vcAttachments  varchar(1024) = null, " & _
            "@vcQuery        varchar(8000) = null, " & _
            "@vcFrom         varchar(128)  = null, " & _
            "@vcCC           varchar(2048) = '', " & _
            "@vcBCC          varchar(2048) = '', " & _
            "@vcReturn" & vbTab & vbTab & "  int output, " & _
            "@vcRetMsg       varchar(250) output " & _
            "As " & _
            "Set nocount on " & _
            "Declare @iMessageObjId    int " & _
            "Declare @OAReturn              int " & _
            "Declare @iRtn             int " & _
            "Declare @iFileExists      tinyint " & _
            "Declare @vcCmd            varchar(255) " & _
            "Declare @vcQueryOutPath   varchar(50) " & _
            "Declare @vcQueryInPath    varchar(50) " & _
            "Declare @iFsoObjId        int " & _
            "Declare @iQueryFileObjId  int " & _
            "Declare @dtDatetime       datetime " & _
            "Declare @vcErrMssg        varchar(255) " & _
            "Declare @vcAttachment     varchar(1024) " & _
            "Declare @iPos             int " & _
            "Declare @vcErrSource      varchar(255) " & _
            "Declare @vcErrDescription varchar(255) " & _
            "Declare @TestSQL" & vbTab & vbTab & vbTab & "  nvarchar(4000) " & _
            "Declare @ValidFrom" & vbTab & vbTab & "int " & _
            "Declare @vcSMTPServer   varchar(255)   " & _
            "Declare @cSendUsing     char(1)        " & _
            "Declare @vcPort         varchar(3)     " & _
            "Declare @cAuthenticate  char(1)        " & _
            "Declare @vcDSNOptions   varchar(2)     " & _
            "Declare @vcTimeout      varchar(2)     " & _
            "Declare @vcSenderName   varchar(128)   " & _
            "Declare @vcServerName   sysname      " & _
            "declare @SPReturn" & vbTab & vbTab & vbTab & "int " & _
            "declare @SPError" & vbTab & vbTab & vbTab & "int   " & _
            "set @vcReturn = 0 " & _
            "set @vcRetMsg = 'Mail Sent' " & _
            "Set @dtDatetime = getdate() " & _
            "Set @OAReturn = 0 " & _
            "Set @vcSMTPServer = '10.1.1.14' " & _
            "set @cSendUsing = '2' " & _
            "set @vcPort = '25' " & _
            "set @cAuthenticate = '0' " & _
            "set @vcDSNOptions = '0' " & _
            "set @vcTimeout = '30' " & _
            "set @vcServerName = null " & _
            "If @vcAttachments = ''  " & _
            "begin " & _
            "set @vcAttachments = null " & _
            "End " & _
            "if @vcTo is null " & _
            "Begin " & _
            "Set @vcErrMssg = 'You must supply at least 1 recipient.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "Select @vcTo = Replace(@vcTo, ';', ',') " & _
            "Select @vcCC = Replace(@vcCC, ';', ',') " & _
            "Select @vcBCC = Replace(@vcBCC, ';', ',') " & _
            "If @vcServerName is null " & _
            "Set @vcServerName = @@servername " & _
            "If @vcSubject is null " & _
            "Set @vcSubject = 'Message from SQL Server ' + @vcServerName " & _
            "If @vcFrom is null " & _
            "Begin " & _
            "Set @vcErrMssg = 'Mail Not sent you must include the From parameter.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "set @ValidFrom = patindex('%YourCompany.com%',@vcFrom) " & _
            "if @ValidFrom = 0  " & _
            "Begin " & _
            "set @vcSenderName = 'validaccout@YourCompany.com' " & _
            "End " & _
            "EXEC @OAReturn = sp_OACreate 'CDO.Message', @iMessageObjId OUT " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set  @vcErrMssg = 'Error creating object CDO.Message.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'To', @vcTo " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter To.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'Subject', @vcSubject " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter Subject.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'From', @vcFrom " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter From.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'CC', @vcCC " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter CC.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'BCC', @vcBCC " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter BCC.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'DSNOptions', @vcDSNOptions " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter DSNOptions.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'Sender', @vcSenderName " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message parameter Sender.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "If @vcQuery is not null and @vcQuery <> '' " & _
            "Begin " & _
            vbTab & vbTab & "set @TestSQL = N'set noexec on ' + @vcQuery + ' set noexec off '   " & _
            "exec @SPReturn = sp_executesql @TestSQL  " & _
            "if @SPReturn <> 0  " & _
            "BEGIN " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = 'Query failed, please chech syntax' " & _
            "GoTo ErrMssg " & _
            "End" & _
            "       " & _
            "If (Select object_id('tempdb.dbo.#fixeddrives')) > 0 " & _
            "Exec ('Drop table #fixeddrives')       " & _
            "Create table #fixeddrives( Drive char(1) null, FreeSpace  int null) " & _
            "Insert into #fixeddrives Exec master.dbo.xp_fixeddrives       " & _
            "Select @vcQueryOutPath = Drive + ':\TempQueryOut' +  " & _
            "ltrim(str(datepart(hh,getdate()))) +  ltrim(str(datepart(mi,getdate()))) + " & _
            " ltrim(str(datepart(ss,getdate()))) + ltrim(str(datepart(ms,getdate()))) + '.txt' from #fixeddrives " & _
            " where FreeSpace = (select max(FreeSpace) from #fixeddrives )       " & _
            "If Left(@vcQuery, 35) like '\\%\%' or Left(@vcQuery, 5) like '_:\%' " & _
            "Begin " & _
            "If CharIndex('""', @vcQuery) > 0 " & _
            "Begin " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = 'Invalid query file path' " & _
            "GoTo ErrMssg " & _
            "End " & _
            "Select @vcCmd = 'osql /S' + @vcServerName + ' /E /i""' +  convert(varchar(1024),@vcQuery) + '"" /o' + @vcQueryOutPath + ' -n -w5000 ' " & _
            "End " & _
            "Else " & _
            "Begin " & _
            "Select @vcQueryInPath = Left(@vcQueryOutPath, Len(@vcQueryOutPath) - 4) + '.sql' " & _
            "EXEC @OAReturn = sp_OACreate 'Scripting.FileSystemObject', @iFsoObjId OUT " & _
            "IF @OAReturn = 0 " & _
            "EXEC @OAReturn = sp_OAMethod @iFsoObjId, 'CreateTextFile', @iQueryFileObjId OUT, @vcQueryInPath, 1 " & _
            "IF @OAReturn = 0 " & _
            "EXEC @OAReturn = sp_OAMethod @iQueryFileObjId, 'Write', NULL, @vcQuery " & _
            "IF @OAReturn = 0 " & _
            "EXEC @OAReturn = sp_OAMethod @iQueryFileObjId, 'Close' " & _
            "If @iQueryFileObjId is not null EXEC sp_OADestroy @iQueryFileObjId " & _
            "If @iFsoObjId is not null EXEC sp_OADestroy @iFsoObjId " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error writing query file.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "GoTo ErrMssg " & _
            "End " & _
            "Select @vcCmd = 'osql /S' + @vcServerName + ' /E /i' + @vcQueryInPath + ' /o' + @vcQueryOutPath + ' -n -w5000 ' " & _
            "End       " & _
            "Exec master.dbo.xp_cmdshell @vcCmd, no_output       " & _
            "If @vcQueryInPath is not null " & _
            "Begin " & _
            "Select @vcCmd = 'del ' + @vcQueryInPath " & _
            "Exec master.dbo.xp_cmdshell @vcCmd, no_output " & _
            "End " & _
            "If (Select object_id('tempdb.dbo.#fileexists')) > 0 " & _
            "Exec ('Drop table #fileexists')       " & _
            "Create table #fileexists( FileExists tinyint null, FileIsDirectory  tinyint null, ParentDirectoryExists  tinyint null)       " & _
            "Insert into #fileexists exec master.dbo.xp_fileexist @vcQueryOutPath       " & _
            "If (select FileExists from #fileexists) = 1 " & _
            "Begin " & _
            "Select @iFileExists = 1             " & _
            "If @vcAttachments is null Select @vcAttachments = @vcQueryOutPath " & _
            "Else Select @vcAttachments = @vcAttachments + '; ' + @vcQueryOutPath " & _
            "End " & _
            "End " & _
            "If @vcAttachments is not null " & _
            "Begin " & _
            "      If right(@vcAttachments,1) <> ';' Select @vcAttachments = @vcAttachments + '; ' " & _
            "Select @iPos = CharIndex(';', @vcAttachments, 1) " & _
            "While @iPos > 0 " & _
            "Begin " & _
            " Select @vcAttachment = ltrim(rtrim(substring(@vcAttachments, 1, @iPos -1))) " & _
            "Select @vcAttachments = substring(@vcAttachments, @iPos + 1, Len(@vcAttachments)-@iPos) " & _
            "EXEC @OAReturn = sp_OAMethod @iMessageObjId, 'AddAttachment', @iRtn Out, @vcAttachment " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "EXEC sp_OAGetErrorInfo @iMessageObjId, @vcErrSource Out, @vcErrDescription Out  " & _
            "set @vcReturn = 1 " & _
            "set @vcRetMsg = 'Error Adding attachment' " & _
            "End " & _
            "Select @iPos = CharIndex(';', @vcAttachments, 1) " & _
            "End " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId, 'TextBody', @vcBody  " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error setting Message parameter TextBody.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId,  " & _
            "'Configuration.Fields(""http://schemas.microsoft.com/cdo/configuration/smtpserver"").Value',  " & _
            "@vcSMTPServer " & _
            "IF @OAReturn <> 0  " & _
            "Begin " & _
            "Set @vcErrMssg = 'Error setting Message configuraton field ""smtpserver"".' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId,  " & _
            "'Configuration.Fields(""http://schemas.microsoft.com/cdo/configuration/sendusing"").Value', @cSendUsing " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error setting Message configuraton field ""sendusing"".' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId,  " & _
            "'Configuration.Fields(""http://schemas.microsoft.com/cdo/configuration/SMTPConnectionTimeout"").Value', @vcTimeout " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error setting Message configuraton field ""SMTPConnectionTimeout"".' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId,  " & _
            "'Configuration.Fields(""http://schemas.microsoft.com/cdo/configuration/SMTPServerPort"").Value', @vcPort " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error setting Message configuraton field ""SMTPServerPort"".' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OASetProperty @iMessageObjId,  " & _
            "'Configuration.Fields(""http://schemas.microsoft.com/cdo/configuration/SMTPAuthenticate"").Value', @cAuthenticate " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error setting Message configuraton field ""SMTPAuthenticate"".' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OAMethod @iMessageObjId, 'Configuration.Fields.Update' " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error updating Message configuration fields.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OAMethod @iMessageObjId, 'Fields.Update' " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error updating Message parameters.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "EXEC @OAReturn = sp_OAMethod @iMessageObjId, 'Send' " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error Sending e-mail.' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "Goto ErrMssg  " & _
            "End " & _
            "Else  " & _
            "Cleanup:    " & _
            "EXEC @OAReturn = sp_OADestroy @iMessageObjId " & _
            "IF @OAReturn <> 0  " & _
            "Begin  " & _
            "Set @vcErrMssg = 'Error Deleting MessageObjID' " & _
            "set @vcReturn = 9 " & _
            "set @vcRetMsg = @vcErrMssg " & _
            "End " & _
            "If @iFileExists = 1 " & _
            "Begin " & _
            "Select @vcCmd = 'del ' + @vcQueryOutPath " & _
            "Exec master.dbo.xp_cmdshell @vcCmd, no_output " & _
            "End " & _
            "IF @vcReturn = 0  " & _
            "BEGIN " & _
            "set @vcRetMsg = 'Mail Sent' " & _
            "Return @vcReturn " & _
            "End " & _
            "Else IF @vcReturn = 1 " & _
            "BEGIN " & _
            "set @vcRetMsg = 'Mail Sent with errors. ' + @vcRetMsg " & _
            "Return @vcReturn " & _
            "End " & _
            "ELSE " & _
            "BEGIN " & _
            "Return @vcReturn " & _
            "End " & _
            "goto NoErrors " & _
            "ErrMssg: " & _
            "BEGIN " & _
            "set @vcReturn = 9 " & _
            "      If @OAReturn <> 0  " & _
            "BEGIN " & _
            "EXEC sp_OAGetErrorInfo @iMessageObjId, @vcErrSource Out, @vcErrDescription Out  " & _
            "set @vcRetMsg = @vcRetMsg + ' Descr:' + @vcErrDescription + 'OAReturn: ' + cast(@OAReturn as varchar(30)) " & _
            "Return @vcReturn " & _
            "End " & _
            "ELSE " & _
            "BEGIN " & _
            "set @vcRetMsg = @vcRetMsg + ' Unknown Error' " & _
            "Return @vcReturn " & _
            "End " & _
            "GOTO Cleanup " & _
            "End " & _
            "NoErrors: " & _
            "Return @vcReturn "

        'Try to create procedure
        sp_Create = sp_Create & sql ' Create
        sp_Alter = sp_Alter & sql ' Alter (compare)

        'Parse & Exec strings
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = sp_Create
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = sp_Alter
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    MessageBox.Show( _
                        "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_SMTPMail" & vbCrLf & ex1.Message.ToString, _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show( _
                    "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_SMTPMail" & vbCrLf & ex.Message.ToString, _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Procedure_Failed_Jobs_Send_Emails()
        Dim Cmd As OleDbCommand = New OleDbCommand()
        Dim sp_Create As String
        Dim sp_Alter As String
        Dim sql As String

        sp_Create = "CREATE procedure [dbo].[WELVATO_Failed_Jobs_Send_Emails] "
        sp_Alter = "ALTER procedure [dbo].[WELVATO_Failed_Jobs_Send_Emails] "

        sql = _
            "as " & _
            "set NoCount on " & _
            "declare  @result int, " & _
            "@ErrorMsg varchar(500), " & _
            "@execStr NVarChar(4000), " & _
            "@Date datetime, " & _
            "@ErrorCode int " & _
            "declare  @ToRecipients varchar(4000), " & _
            "@CCRecipients varchar(4000), " & _
            "@BCCRecipients varchar(4000), " & _
            "@Body nvarchar(4000), " & _
            "@Subject varchar(255), " & _
            "@Message varchar(4000), " & _
            "@BodyHeader varchar(4000), " & _
            "@BodyBody varchar(4000), " & _
            "@BodyFooter varchar(4000), " & _
            "@ReturnCode int , " & _
            "@RetMsg varchar(250), " & _
            "@Bcc varchar(2048), " & _
            "@Attachments varchar(1024), " & _
            "@RowCount int, " & _
            "@Query nvarchar(4000) " & _
            "set @Date = GetDate() " & _
            "declare ServerCursor insensitive cursor " & _
            " for" & vbTab & vbTab & " " & _
            "select  ServerName, " & _
            "Database_Name, " & _
            "EMail, " & _
            "[PositiveConfirmation] " & _
            "from WELVATO_FailedJobsNotifications " & _
            "where enabled = 1 " & _
            "set @ErrorCode = @@Error " & _
            "if @ErrorCode <> 0 goto ErrorServerCursor " & _
            "declare @ServerName sysname, " & _
            "@Database_Name varchar(50), " & _
            "@Email varchar(255), " & _
            "@PositiveConfirmation bit " & _
            "open ServerCursor " & _
            "set @ErrorCode = @@Error" & vbTab & " " & _
            "if @ErrorCode <> 0 goto ErrorServerCursor " & _
            "while 0 = 0 " & _
            "begin " & _
            "fetch next from ServerCursor " & _
            "into " & _
            "@ServerName, " & _
            "@Database_Name, " & _
            "@Email, " & _
            "@PositiveConfirmation " & _
            vbTab & vbTab & "set @ErrorCode = @@Error " & _
            "if @ErrorCode <> 0 goto ErrorServerCursor " & _
            "if (@@Fetch_Status = 0) " & _
            "begin " & _
            "set @ToRecipients = @Email " & _
            "if @Date is null set @Date = floor(convert(float,GetDate())) + convert(DateTime, '16:29:59') " & _
            " " & _
            "set @Subject = 'Failed Jobs Monitor for Server (' + IsNull( @ServerName, '') + ')' " & _
            "set @BodyHeader = " & _
            "char(13) + char(10) + " & _
            " 'Server Name' + char(9) + char(9) + '%ServerName%' + char(13) + char(10) + " & _
            " 'Report Date' + char(9) + char(9) + '%Date%' + char(13) + char(10) + " & _
            " + char(13) + char(10) " & _
            "set @BodyBody   = char(13) + char(10) + " & _
            " 'This includes all recorded failed jobs.' + char(13) + char(10) " & _
            "set @BodyFooter   = " & _
            "char(13) + char(10) + " & _
            " '' + char(9) + char(9) + '---------------------------------------' + char(13) + char(10) + " & _
            " '' + char(9) + char(9) + '%Message%' + char(13) + char(10) + " & _
            " '' + char(9) + char(9) + '---------------------------------------' + char(13) + char(10) " & _
            "set @BodyHeader = Replace( @BodyHeader, '%ServerName%', IsNull( @ServerName, '')) " & _
            "set @BodyHeader = Replace( @BodyHeader, '%Date%', IsNull( convert( varchar, @Date, 101) + ' ' + convert( varchar, @Date, 108), '')) " & _
            "select @RowCount = count(*)  " & _
            "from WELVATO.dbo.WELVATO_FailedJobs where ServerName = @ServerName " & _
            "if @RowCount > 0  " & _
            "begin " & _
            "set @Message = 'See attachment for failed jobs' " & _
            vbTab & vbTab & vbTab & "if (@database_name is null or @Database_name = '') " & _
            "Begin " & _
            "set @Query = 'select convert( varchar(50), [Job_Name]) as [Job Name], Count(*) as [FailureCount] from WELVATO.dbo.WELVATO_FailedJobs where ServerName = ''' + Replace(@ServerName, '''', '''''') + ''' group by [Job_Name]' " & _
            "End " & _
            "ELSE " & _
            "BEGIN " & _
            "set @Query = 'select convert( varchar(50), [Job_Name]) as [Job Name], Count(*) as [FailureCount] from WELVATO.dbo.WELVATO_FailedJobs where ServerName = ''' + Replace(@ServerName, '''', '''''') + '''" & _
            " and Database_Name = ''' + Replace(@Database_Name, '''', '''''') + ''' group by [Job_Name]' " & _
            "End " & _
            "print @Query " & _
            " " & _
            "End " & _
            "else " & _
            "begin " & _
            "set @Message = 'There were no failed jobs' " & _
            "set @Query = null " & _
            "End " & _
            "set @BodyFooter = Replace( @BodyFooter, '%Message%', IsNull( @Message, '')) " & _
            "set @Body = IsNull( @BodyHeader, '') + IsNull( @BodyBody, '') + IsNull( @BodyFooter, '')           " & _
            "if @RowCount = 0 and @PositiveConfirmation = 1 " & _
            "begin " & _
            "exec @Result = WELVATO.dbo.WELVATO_SMTPMail " & _
            "@vcTo = @ToRecipients, " & _
            "@vcBody = @Body, " & _
            "@vcSubject = @Subject, " & _
            "@vcAttachments = '', " & _
            "@vcQuery = '', " & _
            "@vcFrom = 'WELVATO@email.com', " & _
            "@vcCC = @CCRecipients, " & _
            "@vcBCC = @BCCRecipients, " & _
            "@vcReturn = @ReturnCode output, " & _
            "@vcRetMsg = @RetMsg output " & _
            "set @ErrorCode = @@Error " & _
            "if @ErrorCode <> 0 or @Result <> 0 Goto ErrorEmail     " & _
            "End " & _
            "else if @RowCount > 0  " & _
            "begin " & _
            "exec @Result = WELVATO.dbo.WELVATO_SMTPMail " & _
            "@vcTo = @ToRecipients, " & _
            "@vcBody = @Body, " & _
            "@vcSubject = @Subject, " & _
            "@vcAttachments = '', " & _
            "@vcQuery = @query, " & _
            "@vcFrom = 'WELVATO@email.com', " & _
            "@vcCC = @CCRecipients, " & _
            "@vcBCC = @BCCRecipients, " & _
            "@vcReturn = @ReturnCode output, " & _
            "@vcRetMsg = @RetMsg output " & _
            "set @ErrorCode = @@Error " & _
            "if @ErrorCode <> 0 or @Result <> 0 Goto ErrorEmail " & _
            "End " & _
            "End " & _
            "Else " & _
            "break " & _
            "End " & _
            "GoTo SuccessServerCursor " & _
            "ErrorServerCursor: " & _
            "deallocate ServerCursor " & _
            "set @ErrorMsg = 'Error occurred with servercursor'  " & _
            vbTab & " GoTo ErrorProc " & _
            "ErrorEmail: " & _
            "close ServerCursor " & _
            "deallocate ServerCursor " & _
            "set @ErrorMsg = 'Error occurred while calling sp_SQLSMTPMail with a Query'  " & _
            "GoTo ErrorProc " & _
            "SuccessServerCursor: " & _
            "deallocate ServerCursor " & _
            "SuccessProc: " & _
            "return 0  /* success */ " & _
            "ErrorProc: " & _
            "if @ErrorMsg is not null and @ErrorMsg <> '' " & _
            "RAISERROR ( @ErrorMsg, 16, 1) " & _
            "return isnull(nullif(@ErrorCode, 0), @Result) /* failure */ "

        'Try to create procedure
        sp_Create = sp_Create & sql ' Create
        sp_Alter = sp_Alter & sql ' Alter (compare)

        'Parse & Exec strings
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = sp_Create
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = sp_Alter
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    MessageBox.Show( _
                        "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Send_Emails" & vbCrLf & ex1.Message.ToString, _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show( _
                    "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Send_Emails" & vbCrLf & ex.Message.ToString, _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Procedure_WELVATO_Failed_Jobs_List_Databases()
        Dim Cmd As OleDbCommand = New OleDbCommand()
        Dim sp_Create As String
        Dim sp_Alter As String
        Dim sql As String

        sp_Create = "CREATE PROCEDURE [dbo].[WELVATO_Failed_Jobs_List_Databases]  "
        sp_Alter = "ALTER PROCEDURE [dbo].[WELVATO_Failed_Jobs_List_Databases]  "

        sql = _
            "@Server as varchar(25) " & _
            "AS " & _
            "BEGIN " & _
            "SET NOCOUNT ON " & _
            "SELECT distinct Database_name from WELVATO_FailedJobsHistory where servername = @Server " & _
            " and Database_name is not null " & _
            "End "

        'Try to create procedure
        sp_Create = sp_Create & sql ' Create
        sp_Alter = sp_Alter & sql ' Alter (compare)

        'Parse & Exec strings
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = sp_Create
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = sp_Alter
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    MessageBox.Show( _
                        "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_List_Databases" & vbCrLf & ex1.Message.ToString, _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show( _
                    "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_List_Databases" & vbCrLf & ex.Message.ToString, _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Procedure_WELVATO_Failed_Jobs_List_Servers()
        Dim Cmd As OleDbCommand = New OleDbCommand()
        Dim sp_Create As String
        Dim sp_Alter As String
        Dim sql As String

        sp_Create = "Create PROCEDURE [dbo].[WELVATO_Failed_Jobs_List_Servers]  "
        sp_Alter = "ALTER PROCEDURE [dbo].[WELVATO_Failed_Jobs_List_Servers]  "

        sql = _
            " AS " & vbNewLine & _
            "BEGIN " & vbNewLine & _
            "SET NOCOUNT ON; " & vbNewLine & _
            "SELECT distinct servername from WELVATO_FailedJobsClientConfig  " & _
            "order by servername " & _
            " End; "

        'Try to create procedure
        sp_Create = sp_Create & sql ' Create
        sp_Alter = sp_Alter & sql ' Alter (compare)

        'Parse & Exec strings
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = sp_Create
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = sp_Alter
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    MessageBox.Show( _
                        "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_List_Servers" & vbCrLf & ex1.Message.ToString, _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show( _
                    "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_List_Servers" & vbCrLf & ex.Message.ToString, _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

    Public Sub Create_Procedure_WELVATO_Failed_Jobs_Configure_Server_Select()
        Dim Cmd As OleDbCommand = New OleDbCommand()
        Dim sp_Create As String
        Dim sp_Alter As String
        Dim sql As String

        sp_Create = "CREATE PROCEDURE [dbo].[WELVATO_Failed_Jobs_Server_Select] "
        sp_Alter = "ALTER PROCEDURE [dbo].[WELVATO_Failed_Jobs_Server_Select]  "

        sql = _
            "AS " & _
            "BEGIN " & _
            "SET NOCOUNT ON; " & _
            "select Servername, ServerType, Enabled From WELVATO_FailedJobsClientConfig order by ServerName End; "

        'Try to create procedure
        sp_Create = sp_Create & sql ' Create
        sp_Alter = sp_Alter & sql ' Alter (compare)

        'Parse & Exec strings
        Cmd.Connection = CN_WELVATO
        Cmd.CommandText = sp_Create
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message.Contains("already an object") Then
                Cmd.CommandText = sp_Alter
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    MessageBox.Show( _
                        "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Server_Select" & vbCrLf & ex1.Message.ToString, _
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End Try
            Else
                MessageBox.Show( _
                    "ERROR: Unable to Create Procedure WELVATO_Failed_Jobs_Server_Select" & vbCrLf & ex.Message.ToString, _
                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try
    End Sub

#End Region


End Module
