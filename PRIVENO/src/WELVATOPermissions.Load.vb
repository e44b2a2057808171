' Prepares the permissions form when it loads. It opens an OLE DB connection to the WELVATO
' catalog, fills the form's lookups and stores three T-SQL batch texts in fields. It then builds a
' set of SqlCommands over SQLPermCN, loads the temporary tables and recolors the controls for the
' current skin. The load handler fixes the order of these steps, so BuildPermissionReaderTables
' binds whatever server name CboServers holds after LoadDropDowns has run. The SqlCommands are
' only built here; other members of the class run them, all through the one shared SQLPermCN
' connection, which is closed with SQLDestCN when the form closes.
Imports System.Data.SqlClient
Partial Public Class WELVATOPermissions
    Inherits System.Windows.Forms.Form

    Private Sub WELVATOPermissions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'the purpose of this form is to enable the dba to grant or 
        'revoke individual or group permissions

        Try
            ' A new OleDbConnection object is assigned on every load, replacing whatever CNPerm
            ' held before.
            CNPerm = New OleDb.OleDbConnection
            ' The OLE DB connection points at the WELVATO catalog on strWELVATOServer with Windows
            ' authentication. It is separate from the two SqlClient connections closed in FormClosed.
            CNPerm.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=WELVATO;Integrated Security=SSPI;" & "Data Source= " & strWELVATOServer
            ' If Open throws, for example because the server in strWELVATOServer cannot be
            ' reached, the Catch below reports it and CNPerm stays closed.
            CNPerm.Open()

        Catch ex As Exception
            ' The error is shown but not rethrown, so loading carries on through the calls below,
            ' and later use of CNPerm in this session meets a closed connection.
            MsgBox("Unable to open a connection to WELVATO Error = " & ex.Message.ToString, , "ERROR")
        End Try
        ' The doubled quotes inside the literal put the dialog's name in quotation marks on
        ' screen, and vbCrLf breaks the message onto a second line.
        LblMsg.Text = "It is easier to add new records using the ""Add new record dialog box."" " & _
                    "You can also add new records directly" & vbCrLf & "into the grid. Be sure to move off of the current line " & _
                    "prior to saving, or the save may not take place."

        ' The order of these calls matters: BuildPermissionReaderTables reads CboServers.Text when
        ' it creates its parameters, so it binds whatever text the combo box holds after
        ' LoadDropDowns has run, and the sp_helpuser fields are only filled once Load_Variables
        ' has run.
        Call LoadDropDowns()
        Call Load_Variables()
        Call BuildPermissionReaderTables()
        Call LoadPermissionTempTables()

        ' With the Default skin the designer colors are kept. Any other skin name repaints the
        ' form and the controls reached by the loop below with the BGSkin/FGSkin pair, and gives
        ' some containers the odd-row pair.
        If strSkin = "Default" Then

        Else
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            'return all form controls

            Dim grpCtrl As Control = Nothing
            ' Only the form's direct children are walked, plus one path into tab pages. Controls
            ' nested in a top-level Panel or GroupBox are not visited by this loop: those
            ' containers get recolored but are not entered.
            For Each ctrl As Control In Me.Controls
                Dim CT = ctrl.GetType
                ' Types are compared with = on GetType rather than TypeOf, so only exact matches
                ' count and a control whose class derives from TextBox, Button and so on is
                ' skipped. Each If is tested on its own, but at most one can match because a
                ' control has a single runtime type.
                If CT = GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If CT = GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If

                If CT = GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If CT = GetType(DateTimePicker) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' The tab control itself gets no colors. Each TabPage is entered, its direct
                ' children of the listed types are recolored, and then the page takes the odd-row
                ' pair.
                If CT = GetType(TabControl) Then
                    For Each page As Control In ctrl.Controls
                        Dim pageT As Type = page.GetType
                        If pageT = GetType(TabPage) Then
                            For Each Ctrlp As Control In page.Controls
                                Dim ctrlpT As Type = Ctrlp.GetType
                                If ctrlpT = GetType(TextBox) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(Button) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(ListBox) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(ComboBox) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If

                                If ctrlpT = GetType(RadioButton) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(CheckBox) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(Label) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If

                                If ctrlpT = GetType(RichTextBox) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                If ctrlpT = GetType(BindingNavigator) Then
                                    Ctrlp.BackColor = BGSkin
                                    Ctrlp.ForeColor = FGSkin
                                End If
                                ' A GroupBox on a tab page is entered one level deep: its direct
                                ' children of the listed types get BGSkin/FGSkin, then the group
                                ' box itself gets the odd-row pair. A group box nested inside it
                                ' only gets BGSkin/FGSkin, and its own children are not visited.
                                If ctrlpT = GetType(GroupBox) Then
                                    For Each grpCtrl In Ctrlp.Controls
                                        Dim ctrltextT = grpCtrl.GetType
                                        If ctrltextT = GetType(TextBox) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                        If ctrltextT = GetType(Button) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                        If ctrltextT = GetType(ListBox) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                        If ctrltextT = GetType(ComboBox) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If

                                        If ctrltextT = GetType(RadioButton) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                        If ctrltextT = GetType(CheckBox) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                        If ctrltextT = GetType(Label) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If

                                        If ctrltextT = GetType(DateTimePicker) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If

                                        If ctrltextT = GetType(GroupBox) Then
                                            grpCtrl.BackColor = BGSkin
                                            grpCtrl.ForeColor = FGSkin
                                        End If
                                    Next
                                    Ctrlp.BackColor = OddRowBGSkin
                                    Ctrlp.ForeColor = OddRowFGSkin
                                End If
                            Next
                            page.BackColor = OddRowBGSkin
                            page.ForeColor = OddRowFGSkin
                        End If

                    Next
                End If

                ' A grid match colors the matched control through ctrl, but sets the alternating
                ' row styles through the GrdPerm field. The row colors therefore always land on
                ' GrdPerm, whichever C1TrueDBGrid was matched, and are set again for each further
                ' grid on the form.
                If CT = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                    GrdPerm.OddRowStyle.BackColor = OddRowBGSkin
                    GrdPerm.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdPerm.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdPerm.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If CT = GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' The 3D chart takes the odd-row pair, not the BGSkin/FGSkin pair used for the 2D
                ' chart above.
                If CT = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only assigns T-SQL text to three fields; nothing is sent to a server here. The pieces are
    ''' joined with &amp; and no line breaks, so the spaces at the ends of each literal keep the
    ''' keywords apart. In both 2005 texts the LABEL_25NAME1TYPEKNOWN block sizes each output column
    ''' from the data. max(datalength(...)) counts the bytes of the nvarchar sysname values, so a
    ''' longest user name of 10 characters gives 20 and substring(zUserName,1,20), which keeps the
    ''' whole name. On an empty #tb1_uga, max returns NULL and isnull supplies 8 for user names and
    ''' 9 for the other columns.
    ''' </summary>
    Private Sub Load_Variables()
        ' Creates #tempuserroleaccess with six columns and no default schema, and places a quoted
        ' fragment right after exec sp_helpuser. The fragment takes the names of sysdatabases rows
        ' whose status is in the listed set and loops @counter from 1 to the row count. For each
        ' value it reads the row whose id matches and replaces the token @ddb in @sql with that
        ' name to form @sqlex. The variables @dbs, @count, @counter, @dbname, @sql and @sqlex are
        ' not declared in this text, so it can only run within a batch that declares them.
        sp_helpuser_2000 = " create Table #tempuserroleaccess(username nvarchar(100), groupname nvarchar(250), " & _
       "  loginname nvarchar(250), defdbname nvarchar(250), userid int, sid nvarchar(500))" & _
       " insert into #tempuserroleaccess exec sp_helpuser " & _
        "'insert into @dbs select name from sysdatabases where status in (4,8,16,24,28,1024,1028,1032,1036,1040,1044,1048,1052,4194304,4194308,4194312,4194316,4194320,4194324,4194328,4194332,4194336,1073741824,1073741828,1073741832,1073741836,1073741840) order by 1 select @count = @@ROWCOUNT set @counter = 1 WHILE @counter <= @count BEGIN select @dbname = dbname " & _
       " from @dbs " & _
        " where id = @counter " & _
        "set @sqlex = REPLACE(@sql, '@ddb', @dbname) " & _
        "set @sqlex = @sqlex + ' "

        ' Shares its body with sp_helpuser_2005 below, but it also creates #tempuserroleaccess
        ' itself, with seven columns including defschemaname. Its quoted values are doubled
        ' (''R'', ''public'') and the EXECUTE text uses quadrupled quotes, one level more than
        ' sp_helpuser_2005, which fits text that sits inside another single-quoted T-SQL string.
        ' Between the US and AL branches it carries the same per-database loop as
        ' sp_helpuser_2000, here over sys.databases rows with state = 0.
        sp_helpuser_2005_2 = " create Table #tempuserroleaccess(username nvarchar(100), groupname nvarchar(250), " & _
    "  loginname nvarchar(250), defdbname nvarchar(250), defschemaname nvarchar(250), userid int, sid nvarchar(500))" & _
    " declare " & _
    " @name_in_db   as    sysname       set @name_in_db = NULL " & _
    " set nocount on  " & _
    " set ansi_warnings off  " & _
    " declare   @RetCode               int  " & _
    " ,@_rowcount             int  " & _
    " declare  " & _
    " @charMaxLen_UsName     varchar(11)  " & _
    " ,@charMaxLen_RlName     varchar(11)  " & _
    " ,@charMaxLen_LoName     varchar(11)  " & _
    " ,@charMaxLen_DbName     varchar(11)  " & _
    " ,@charMaxLen_ScName     varchar(11)  " & _
    " declare   @Name1Type             char(2)  " & _
    " CREATE TABLE #tb1_uga  " & _
    " (  " & _
    " zUserName        sysname        collate database_default Null  " & _
    " ,zRoleName        sysname        collate database_default Null  " & _
    " ,zLoginName       sysname        collate database_default Null  " & _
    " ,zDefDBName       sysname        collate database_default Null  " & _
    " ,zDefScName   sysname        collate database_default Null  " & _
    " ,zUID             int  Null  " & _
    " ,zSID             varbinary(85)  Null  " & _
    " )  " & _
    " select   @RetCode               = 0  " & _
    " ,@Name1Type             = Null " & _
    " /*RG1*/ " & _
    " IF (@name_in_db IS Null)  " & _
    " begin  " & _
    " select @Name1Type = ''-''  " & _
    " INSERT into " & _
    " #tb1_uga  " & _
    " (  " & _
    " zUserName  " & _
    " ,zRoleName  " & _
    " ,zLoginName  " & _
    " ,zDefDBName  " & _
    " ,zDefScName  " & _
    " ,zUID  " & _
    " ,zSID  " & _
    " )  " & _
    " select   u.name  " & _
    " ,case when (r.principal_id is null) then ''public''  " & _
    " else r.name  " & _
    " End" & _
    " ,l.name  " & _
    " ,l.default_database_name  " & _
    " ,u.default_schema_name  " & _
    " ,u.principal_id  " & _
    " ,u.sid  " & _
    " from sys.database_principals u  " & _
    " left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on m.member_principal_id = u.principal_id  " & _
    " left join sys.server_principals l on u.sid = l.sid  " & _
    " where u.type <> ''R''  " & _
    " GOTO LABEL_25NAME1TYPEKNOWN  " & _
    " End " & _
    "INSERT  " & _
    " into  " & _
    " #tb1_uga  " & _
    " (  " & _
    " zUserName  " & _
    " ,zRoleName  " & _
    " ,zLoginName  " & _
    " ,zDefDBName  " & _
    " ,zDefScName  " & _
    " ,zUID  " & _
    " ,zSID  " & _
    " )  " & _
    " select   u.name  " & _
    " ,case when (r.principal_id is null) then ''public''  " & _
    " else r.name  " & _
    " End" & _
    " ,l.name  " & _
    " ,l.default_database_name  " & _
    " ,u.default_schema_name  " & _
    " ,u.principal_id  " & _
    " ,u.sid  " & _
    " from sys.database_principals u  " & _
    " left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on u.principal_id = m.member_principal_id  " & _
    " left join sys.server_principals l on u.sid = l.sid  " & _
    " where u.name = @name_in_db and u.type <> ''R''  " & _
    " select @_rowcount = @@rowcount " & _
    " IF (@_rowcount > 0)  " & _
    " begin  " & _
    " select @Name1Type = ''US'' GOTO LABEL_25NAME1TYPEKNOWN  " & _
    " End " & _
    "' insert into @dbs select name from sys.databases where state = 0 order by 1 " & _
    "select @count = @@ROWCOUNT set @counter = 1 WHILE @counter <= @count BEGIN " & _
    "select @dbname = dbname " & _
    " from @dbs " & _
    " where id = @counter " & _
    "set @sqlex = REPLACE(@sql, '@ddb', @dbname) " & _
    "set @sqlex = @sqlex + " & _
    "'INSERT  " & _
    " into  " & _
    " #tb1_uga  " & _
    " (  " & _
    " zUserName  " & _
    " ,zRoleName  " & _
    " ,zLoginName  " & _
    " ,zDefDBName  " & _
    " ,zDefScName  " & _
    " ,zUID  " & _
    " ,zSID  " & _
    " )   " & _
    " select   usu.name  " & _
    " ,case when (usg.principal_id is null) then ''public''  " & _
    " else usg.name  " & _
    " End" & _
    " ,lo.name  " & _
    " ,lo.default_database_name  " & _
    " ,usu.default_schema_name  " & _
    " ,usu.principal_id  " & _
    " ,usu.sid  " & _
    " from sys.database_principal_aliases al  " & _
    " join sys.database_principals usu on usu.principal_id = al.alias_principal_id  " & _
    " left join (sys.database_role_members mem join sys.database_principals usg on usg.principal_id = mem.role_principal_id) on mem.member_principal_id = usu.principal_id  " & _
    " left join sys.server_principals lo on lo.sid = usu.sid  " & _
    " where (usu.type = ''S'' or usu.type = ''U'') and  " & _
    " al.sid = suser_sid(@name_in_db)  " & _
    " select @_rowcount = @@rowcount  " & _
    " IF (@_rowcount > 0)  " & _
    " begin  " & _
    " select @Name1Type = ''AL''  " & _
    " GOTO LABEL_25NAME1TYPEKNOWN  " & _
    " End " & _
    "if exists (select * from sys.database_principals where  name = @name_in_db and type = ''R'')  " & _
    " begin  " & _
    " select @Name1Type = ''RL''  " & _
    " select Role_name = substring(r.name, 1, 25), Role_id = r.principal_id,  " & _
    " Users_in_role = substring(u.name, 1, 25), Userid = u.principal_id  " & _
    " from sys.database_principals u, sys.database_principals r, sys.database_role_members m  " & _
    " where r.name = @name_in_db  " & _
    " and r.principal_id = m.role_principal_id " & _
    "/*RG2*/ " & _
    " and u.principal_id = m.member_principal_id  " & _
    " order by 1, 2  " & _
    " GOTO LABEL_75FINAL  " & _
    " End " & _
    " raiserror(15198,-1,-1 ,@name_in_db)  " & _
    "  select @RetCode = @RetCode | 1  " & _
    " GOTO LABEL_75FINAL  " & _
    " LABEL_25NAME1TYPEKNOWN: " & _
    "  select  " & _
    " @charMaxLen_UsName  = convert( varchar,  " & _
    " isnull( max( datalength( zUserName)),8))  " & _
    "          ,@charMaxLen_RlName  = convert( varchar,  " & _
    " isnull( max( datalength( zRoleName)),9))  " & _
    "          ,@charMaxLen_LoName  = convert( varchar,  " & _
    " isnull( max( datalength( zLoginName)),9))  " & _
    "          ,@charMaxLen_DbName  = convert( varchar,  " & _
    " isnull( max( datalength( zDefDBName)),9))  " & _
    "          ,@charMaxLen_ScName  = convert( varchar,  " & _
    " isnull( max( datalength( zDefScName)),9)) " & _
    "/*RG3*/ " & _
    " from  " & _
    " #tb1_uga  " & _
    " EXECUTE(  " & _
    " ''  " & _
    " Insert into #tempuserroleaccess select  " & _
    " ''''UserName'''' " & _
    " =  " & _
    " substring(zUserName ,1,'' + @charMaxLen_UsName + '')  " & _
    "             ,''''RoleName'''' =  " & _
    " substring(zRoleName,1,'' + @charMaxLen_RlName + '')  " & _
    "             ,''''LoginName'''' =  " & _
    " substring(zLoginName,1,'' + @charMaxLen_LoName + '')  " & _
    "             ,''''DefDBName'''' =  " & _
    " substring(zDefDBName,1,'' + @charMaxLen_DbName + '')  " & _
    "             ,''''DefSchemaName'''' =  " & _
    " substring(zDefScName,1,'' + @charMaxLen_ScName + '')  " & _
    "             ,''''UserID''''    = convert(char(10),zUID)  " & _
    "             ,''''SID''''   = zSID  " & _
    " from  " & _
    " #tb1_uga  " & _
    " order by  " & _
    " 1  " & _
    " ''  " & _
    " )  " & _
    " LABEL_75FINAL:  " & _
    " IF (object_id(''tempdb..#tb1_uga'') IS not Null)  " & _
    " DROP TABLE #tb1_uga " & _
    " "


        ' With @name_in_db set to NULL and never reassigned in this text, only the first branch
        ' inserts rows. It adds every non-role principal of the current database, one row per role
        ' membership, with 'public' where there is none. Each row also carries the matching login
        ' name and default database, which are NULL when no server login shares the sid. The jump
        ' to LABEL_25NAME1TYPEKNOWN then skips the US, AL, RL and raiserror branches. The EXECUTE
        ' inserts into #tempuserroleaccess, which this text does not create, so that table must
        ' already exist in the session with seven matching columns.
        sp_helpuser_2005 = " declare " & _
        " @name_in_db   as    sysname       set @name_in_db = NULL " & _
        " set nocount on  " & _
        " set ansi_warnings off  " & _
        " declare   @RetCode               int  " & _
        " ,@_rowcount             int  " & _
        " declare  " & _
        " @charMaxLen_UsName     varchar(11)  " & _
        " ,@charMaxLen_RlName     varchar(11)  " & _
        " ,@charMaxLen_LoName     varchar(11)  " & _
        " ,@charMaxLen_DbName     varchar(11)  " & _
        " ,@charMaxLen_ScName     varchar(11)  " & _
        " declare   @Name1Type             char(2)  " & _
        " CREATE TABLE #tb1_uga  " & _
        " (  " & _
        " zUserName        sysname        collate database_default Null  " & _
        " ,zRoleName        sysname        collate database_default Null  " & _
        " ,zLoginName       sysname        collate database_default Null  " & _
        " ,zDefDBName       sysname        collate database_default Null  " & _
        " ,zDefScName   sysname        collate database_default Null  " & _
        " ,zUID             int  Null  " & _
        " ,zSID             varbinary(85)  Null  " & _
        " )  " & _
        " select   @RetCode               = 0  " & _
        " ,@Name1Type             = Null  " & _
        " IF (@name_in_db IS Null)  " & _
        " begin  " & _
        " select @Name1Type = '-'  " & _
        " INSERT into " & _
        " #tb1_uga  " & _
        " (  " & _
        " zUserName  " & _
        " ,zRoleName  " & _
        " ,zLoginName  " & _
        " ,zDefDBName  " & _
        " ,zDefScName  " & _
        " ,zUID  " & _
        " ,zSID  " & _
        " )  " & _
        " select   u.name  " & _
        " ,case when (r.principal_id is null) then 'public'  " & _
        " else r.name  " & _
        " End" & _
    " ,l.name  " & _
        " ,l.default_database_name  " & _
        " ,u.default_schema_name  " & _
        " ,u.principal_id  " & _
        " ,u.sid  " & _
        " from sys.database_principals u  " & _
        " left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on m.member_principal_id = u.principal_id  " & _
        " left join sys.server_principals l on u.sid = l.sid  " & _
        " where u.type <> 'R'  " & _
        " GOTO LABEL_25NAME1TYPEKNOWN  " & _
        " End " & _
    "INSERT  " & _
        " into  " & _
        " #tb1_uga  " & _
        " (  " & _
        " zUserName  " & _
        " ,zRoleName  " & _
        " ,zLoginName  " & _
        " ,zDefDBName  " & _
        " ,zDefScName  " & _
        " ,zUID  " & _
        " ,zSID  " & _
        " )  " & _
        " select   u.name  " & _
        " ,case when (r.principal_id is null) then 'public'  " & _
        " else r.name  " & _
        " End" & _
     " ,l.name  " & _
        " ,l.default_database_name  " & _
        " ,u.default_schema_name  " & _
        " ,u.principal_id  " & _
        " ,u.sid  " & _
        " from sys.database_principals u  " & _
        " left join (sys.database_role_members m join sys.database_principals r on m.role_principal_id = r.principal_id) on u.principal_id = m.member_principal_id  " & _
        " left join sys.server_principals l on u.sid = l.sid  " & _
        " where u.name = @name_in_db and u.type <> 'R'  " & _
        " select @_rowcount = @@rowcount " & _
        " IF (@_rowcount > 0)  " & _
        " begin  " & _
        " select @Name1Type = 'US'   GOTO LABEL_25NAME1TYPEKNOWN  " & _
        " End " & _
    "INSERT  " & _
        " into  " & _
        " #tb1_uga  " & _
        " (  " & _
        " zUserName  " & _
        " ,zRoleName  " & _
        " ,zLoginName  " & _
        " ,zDefDBName  " & _
        " ,zDefScName  " & _
        " ,zUID  " & _
        " ,zSID  " & _
        " )   " & _
         " select   usu.name  " & _
        " ,case when (usg.principal_id is null) then 'public'  " & _
        " else usg.name  " & _
        " End" & _
      " ,lo.name  " & _
        " ,lo.default_database_name  " & _
        " ,usu.default_schema_name  " & _
        " ,usu.principal_id  " & _
        " ,usu.sid  " & _
        " from sys.database_principal_aliases al  " & _
        " join sys.database_principals usu on usu.principal_id = al.alias_principal_id  " & _
        " left join (sys.database_role_members mem join sys.database_principals usg on usg.principal_id = mem.role_principal_id) on mem.member_principal_id = usu.principal_id  " & _
        " left join sys.server_principals lo on lo.sid = usu.sid  " & _
        " where (usu.type = 'S' or usu.type = 'U') and  " & _
        " al.sid = suser_sid(@name_in_db)  " & _
        " select @_rowcount = @@rowcount  " & _
        " IF (@_rowcount > 0)  " & _
        " begin  " & _
        " select @Name1Type = 'AL'  " & _
        " GOTO LABEL_25NAME1TYPEKNOWN  " & _
        " End " & _
     "if exists (select * from sys.database_principals where  name = @name_in_db and type = 'R')  " & _
        " begin  " & _
        " select @Name1Type = 'RL'  " & _
        " select Role_name = substring(r.name, 1, 25), Role_id = r.principal_id,  " & _
        " Users_in_role = substring(u.name, 1, 25), Userid = u.principal_id  " & _
        " from sys.database_principals u, sys.database_principals r, sys.database_role_members m  " & _
        " where r.name = @name_in_db  " & _
        " and r.principal_id = m.role_principal_id  " & _
        " and u.principal_id = m.member_principal_id  " & _
        " order by 1, 2  " & _
        " GOTO LABEL_75FINAL  " & _
        " End " & _
        " raiserror(15198,-1,-1 ,@name_in_db)  " & _
        "  select @RetCode = @RetCode | 1  " & _
        " GOTO LABEL_75FINAL  " & _
        " LABEL_25NAME1TYPEKNOWN: " & _
        "  select  " & _
        " @charMaxLen_UsName  = convert( varchar,  " & _
        " isnull( max( datalength( zUserName)),8))  " & _
        "          ,@charMaxLen_RlName  = convert( varchar,  " & _
        " isnull( max( datalength( zRoleName)),9))  " & _
        "          ,@charMaxLen_LoName  = convert( varchar,  " & _
        " isnull( max( datalength( zLoginName)),9))  " & _
        "          ,@charMaxLen_DbName  = convert( varchar,  " & _
        " isnull( max( datalength( zDefDBName)),9))  " & _
        "          ,@charMaxLen_ScName  = convert( varchar,  " & _
        " isnull( max( datalength( zDefScName)),9))  " & _
        " from  " & _
        " #tb1_uga  " & _
        " EXECUTE(  " & _
        " '  " & _
        " Insert into #tempuserroleaccess select  " & _
        " ''UserName'' " & _
        " =  " & _
        " substring(zUserName ,1,' + @charMaxLen_UsName + ')  " & _
        "             ,''RoleName'' =  " & _
        " substring(zRoleName,1,' + @charMaxLen_RlName + ')  " & _
        "             ,''LoginName'' =  " & _
        " substring(zLoginName,1,' + @charMaxLen_LoName + ')  " & _
        "             ,''DefDBName'' =  " & _
        " substring(zDefDBName,1,' + @charMaxLen_DbName + ')  " & _
        "             ,''DefSchemaName'' =  " & _
        " substring(zDefScName,1,' + @charMaxLen_ScName + ')  " & _
        "             ,''UserID''    = convert(char(10),zUID)  " & _
        "             ,''SID''   = zSID  " & _
        " from  " & _
        " #tb1_uga  " & _
        " order by  " & _
        " 1  " & _
        " '  " & _
        " )  " & _
        " LABEL_75FINAL:  " & _
        " IF (object_id('tempdb..#tb1_uga') IS not Null)  " & _
        " DROP TABLE #tb1_uga  " & _
        " "

    End Sub

    ''' <summary>
    ''' SQLPermCN is the connection that every command built in BuildPermissionReaderTables uses, so
    ''' those commands cannot run after the form closes unless that connection is opened again.
    ''' </summary>
    Private Sub WELVATOPermissions_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If SQLPermCN.State = ConnectionState.Open Then SQLPermCN.Close()
        If SQLDestCN.State = ConnectionState.Open Then SQLDestCN.Close()

    End Sub

    ''' <summary>
    ''' This builds one SqlCommand per WELVATO table, all sharing SQLPermCN. Nothing is executed here;
    ''' callers run them later.
    ''' </summary>
    Private Sub BuildPermissionReaderTables()

        ' A SqlConnection's ConnectionString can only be changed while it is closed, so an open
        ' connection from an earlier call is closed first; this also lets the method be called
        ' again to rebuild every command.
        If SQLPermCN.State = ConnectionState.Open Then SQLPermCN.Close()
        ' Integrated Security=True connects as the Windows identity of the process, and Connect
        ' Timeout=10 makes Open give up after ten seconds instead of the default fifteen.
        SQLPermCN.ConnectionString = "Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10;Data Source=" & strWELVATOServer
        ' Unlike the CNPerm open in the load handler, this Open is not inside a Try, so a
        ' connection failure propagates out of this method to its caller.
        SQLPermCN.Open()

        cmdRead_WELVATO_Servers = New SqlCommand
        ' The server list is the only query without a server filter; it returns every row of
        ' WELVATO_Servers.
        cmdRead_WELVATO_Servers.CommandText = "SELECT servername FROM WELVATO_Servers"
        ' Setting Connection opens nothing; the commands rely on SQLPermCN having been opened just
        ' above and still being open when they run.
        cmdRead_WELVATO_Servers.Connection = SQLPermCN

        cmdRead_WELVATO_Databases = New SqlCommand
        cmdRead_WELVATO_Databases.CommandText = "SELECT DatabaseName, ServerName FROM WELVATO_Databases where ServerName = @ServerName "
        ' AddWithValue stores the string CboServers.Text returns at this moment, typed from a .NET
        ' String. Each command therefore filters on the server shown when it was built, and a
        ' later change of selection in the combo box does not by itself update any of these
        ' parameters.
        cmdRead_WELVATO_Databases.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_Databases.Connection = SQLPermCN

        ' Each command from here on follows the same pattern: a fixed SELECT on one WELVATO table,
        ' one @ServerName parameter bound to the same combo text, and the shared SQLPermCN
        ' connection.
        cmdRead_WELVATO_ServerRoleExclusions = New SqlCommand
        cmdRead_WELVATO_ServerRoleExclusions.CommandText = "SELECT ServerName, Roles FROM WELVATO_ServerRoleExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_ServerRoleExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_ServerRoleExclusions.Connection = SQLPermCN

        ' Record exclusions pair a user name with a role for the server, while the server user
        ' exclusions read below carry only a user name.
        cmdRead_WELVATO_Server_RecordExclusions = New SqlCommand
        cmdRead_WELVATO_Server_RecordExclusions.CommandText = "SELECT ServerName, UserName, Role FROM WELVATO_Server_RecordExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_Server_RecordExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_Server_RecordExclusions.Connection = SQLPermCN

        cmdRead_WELVATO_DatabaseRoleExclusions = New SqlCommand
        cmdRead_WELVATO_DatabaseRoleExclusions.CommandText = "SELECT ServerName, DatabaseName, DatabaseRole FROM WELVATO_DatabaseRoleExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_DatabaseRoleExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_DatabaseRoleExclusions.Connection = SQLPermCN

        cmdRead_WELVATO_ServerUserExclusions = New SqlCommand
        cmdRead_WELVATO_ServerUserExclusions.CommandText = "SELECT ServerName, UserName FROM WELVATO_ServerUserExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_ServerUserExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_ServerUserExclusions.Connection = SQLPermCN

        cmdRead_WELVATO_databaseUserExclusions = New SqlCommand
        cmdRead_WELVATO_databaseUserExclusions.CommandText = "SELECT ServerName, DatabaseName, UserName FROM WELVATO_DatabaseUserExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_databaseUserExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_databaseUserExclusions.Connection = SQLPermCN

        ' Server ignore records return their IgnoreFlag as stored; the only filter applied is
        ' ServerName, so rows with every flag value come back.
        cmdRead_WELVATO_Server_Ignore_Records = New SqlCommand
        cmdRead_WELVATO_Server_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, UserName, GroupName, IgnoreFlag FROM WELVATO_Server_Ignore_Records where ServerName = @ServerName "
        cmdRead_WELVATO_Server_Ignore_Records.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_Server_Ignore_Records.Connection = SQLPermCN

        ' Object exclusions add grantee, object and action to the server and database names; the
        ' database ignore records below return the same identifying columns plus IgnoreFlag.
        cmdRead_WELVATO_ObjectExclusions = New SqlCommand
        cmdRead_WELVATO_ObjectExclusions.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action FROM WELVATO_ObjectExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_ObjectExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_ObjectExclusions.Connection = SQLPermCN

        cmdRead_WELVATO_DatabaseActionExclusions = New SqlCommand
        cmdRead_WELVATO_DatabaseActionExclusions.CommandText = "SELECT ServerName, DatabaseName, Action FROM WELVATO_DatabaseActionExclusions where ServerName = @ServerName "
        cmdRead_WELVATO_DatabaseActionExclusions.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_DatabaseActionExclusions.Connection = SQLPermCN

        ' This is the last command built. The connection string does not enable
        ' MultipleActiveResultSets, so only one of these commands can have an open reader on
        ' SQLPermCN at a time, and each reader must be closed before the next command executes.
        cmdRead_WELVATO_Database_Ignore_Records = New SqlCommand
        cmdRead_WELVATO_Database_Ignore_Records.CommandText = "SELECT ServerName, DatabaseName, Grantee, Object, Action, IgnoreFlag FROM WELVATO_Database_Ignore_Records where ServerName = @ServerName "
        cmdRead_WELVATO_Database_Ignore_Records.Parameters.AddWithValue("@ServerName", CboServers.Text)
        cmdRead_WELVATO_Database_Ignore_Records.Connection = SQLPermCN

    End Sub

End Class
