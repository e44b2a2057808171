' Adds one row to a WELVATO configuration table through a form of up to eight caption and dropdown
' pairs. The table name comes from CurRecordName and the captions from Lbl1 to Lbl8; this form
' only reads them, and it clears them when it closes. Load opens the WELVATO connection, shows the
' boxes whose captions apply, reads the server sections of the settings file into strArray, and
' then fills the first dropdowns. Picking a server, and then a database, refills the later
' dropdowns either from WELVATO or from a fresh connection to that server or database, which is
' kept in CNTarget. Save inserts the box texts as positional parameters and then disables the
' boxes until New Record enables them again.
Imports System.Data.OleDb
Imports System.IO

Public Class WELVATOPermAddRecVer2
    ''' <summary>
    ''' CNANPerm is the WELVATO database connection, opened on load. CNTarget is replaced each time a
    ''' monitored server or database is picked.
    ''' </summary>
    Dim CNANPerm As OleDbConnection
    Dim CNTarget As OleDbConnection
    Dim AlternateConnection As String
    Dim AltUser As String
    Dim AltPwd As String

    ''' <summary>
    ''' One row per server section of the settings file. Column 0 holds the section name without its
    ''' brackets, and column 1 holds the "ServerVer" line from its eleventh character on. The bounds
    ''' 100 and 1 give 101 rows of 2 columns. Rows that are never filled stay Nothing, and VB treats
    ''' Nothing as equal to "", so LoadListboxes can use the first empty name to find the end of the
    ''' list.
    ''' </summary>
    Dim strArray(100, 1) As String
    ''' <summary>
    ''' Written only by Load_INI_into_Array. It never goes past 101, so Int16 is wide enough.
    ''' </summary>
    Dim intArrayCnt As Int16
    Dim strArrayCurrentKey As Int16

    ''' <summary>
    ''' Runs once when the form is created, before the user can touch any box. Every step after the
    ''' connection attempt depends on the shared globals CurRecordName, Lbl1 to Lbl8,
    ''' g_strINIFilePath and the skin colours already being set.
    ''' </summary>
    Private Sub WELVATOPermAddRecVer2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CNANPerm = New OleDbConnection
        ' Uses Windows integrated security for the current user against the WELVATO catalog. The
        ' server name comes from strWELVATOServer. Every WELVATO lookup and every insert on this form
        ' shares this one connection.
        CNANPerm.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=WELVATO;Integrated Security=SSPI;Data Source= " & strWELVATOServer

        Try
            ' A failed open is reported and then swallowed, so the form still appears. CNANPerm
            ' stays closed, the State check below skips LoadListboxes, and any later insert fails
            ' inside SaveRecord's Catch with an error about the closed connection.
            CNANPerm.Open()
        Catch ex As Exception
            MsgBox("Unable to open a connection to WELVATO Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try

        ' The order matters. ChkValidBoxes shows the boxes for the current table, and
        ' LoadListboxes for WELVATO_Servers reads strArray, so the settings file must be loaded
        ' before the lists. The lists are loaded only when the WELVATO connection is open.
        Call ChkValidBoxes()
        ' Runs even when WELVATO could not be reached. A missing or unreadable settings file
        ' raises from the StreamReader constructor, and nothing in Load catches that.
        Call Load_INI_into_Array()
        If CNANPerm.State = ConnectionState.Open Then Call LoadListboxes()

        'set form skin
        If Not strSkin = "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each c As Control In Me.Controls
                Select Case c.GetType
                    Case GetType(TextBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(Button)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(ListBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(ComboBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(RadioButton)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(GroupBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(CheckBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(Panel)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(RichTextBox)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(MenuStrip)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(Label)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(ToolStrip)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    Case GetType(DateTimePicker)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin
                    ' Only TabPage children of the tab control are handled. Inside each page the
                    ' same colour pair is applied to the listed types, and a GroupBox on a page
                    ' has its own children coloured one level deeper.
                    Case GetType(System.Windows.Forms.TabControl)
                        For Each a As Control In c.Controls
                            Select Case a.GetType
                                Case GetType(TabPage)
                                    For Each b As Control In a.Controls
                                        Select Case b.GetType
                                            Case GetType(TextBox)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(Button)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(ListBox)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(ComboBox)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(RadioButton)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(CheckBox)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(Label)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(RichTextBox)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(BindingNavigator)
                                                b.BackColor = BGSkin
                                                b.ForeColor = FGSkin
                                            Case GetType(GroupBox)
                                                ' The GroupBox's children get the normal skin
                                                ' colours first. The box itself then takes the
                                                ' odd-row colours, so the frame and the controls
                                                ' inside it differ.
                                                Dim d As Control
                                                For Each d In b.Controls
                                                    Select Case d.GetType
                                                        Case GetType(TextBox)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(Button)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(ListBox)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(ComboBox)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(RadioButton)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(CheckBox)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(Label)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(DateTimePicker)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                        Case GetType(GroupBox)
                                                            d.BackColor = BGSkin
                                                            d.ForeColor = FGSkin
                                                    End Select
                                                Next
                                                ' Odd-row colours mark containers: a GroupBox inside
                                                ' a page here, and the page itself just below.
                                                b.BackColor = OddRowBGSkin
                                                b.ForeColor = OddRowFGSkin

                                        End Select
                                    Next
                                    ' The page is coloured after its children have been visited,
                                    ' with the odd-row pair rather than BGSkin and FGSkin.
                                    a.BackColor = OddRowBGSkin
                                    a.ForeColor = OddRowFGSkin
                            End Select
                        Next


                    ' The grid and both chart controls are matched by their exact library types,
                    ' just like the standard controls. The 3D chart alone takes the odd-row
                    ' colours.
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin

                    Case GetType(C1.Win.C1Chart.C1Chart)
                        c.BackColor = BGSkin
                        c.ForeColor = FGSkin

                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        c.BackColor = OddRowBGSkin
                        c.ForeColor = OddRowFGSkin
                End Select

            Next
        End If

    End Sub

    ''' <summary>
    ''' The Save button and the save prompt in CmdNewRecord_Click go through the same SaveRecord
    ''' routine.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        'call the save subroutine
        Call SaveRecord()
    End Sub
    ''' <summary>
    ''' Each If compares CurRecordName with a different table name, so at most one insert runs per
    ''' call, and a name that is not listed inserts nothing. OleDb binds "?" placeholders by
    ''' position: the names given to AddWithValue are only labels, and the order of the AddWithValue
    ''' calls must match the column list. Every value is a box's Text passed as a string, so any
    ''' conversion to the column type happens on the server.
    ''' </summary>
    Private Sub SaveRecord()
        'declare local variables
        Dim cmd As OleDbCommand

        ' if current table is WELVATO_Databases  then
        If CurRecordName = "WELVATO_Databases" Then

            ' Example: ComboBox1 "SRV1" and ComboBox2 "Sales" insert the row (SRV1, Sales) and
            ' show "Success record SRV1.Sales has been Added". Only servers listed in
            ' WELVATO_Servers are offered in ComboBox1 for this table, and ComboBox2 lists every
            ' database on that server.
            cmd = New OleDbCommand("insert into WELVATO_Databases (ServerName,DatabaseName) values(?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)

            Try
                ' Any exception is caught, including the one raised when CNANPerm is closed. The
                ' status label is then emptied so no stale success message stays on screen, and
                ' the error text is shown in a message box.
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox1.Text & "." & ComboBox2.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        ' if current table is WELVATO_Servers  then
        If CurRecordName = "WELVATO_Servers" Then
            ' ComboBox1 here comes from the settings-file sections, and ComboBox2 holds the
            ' version label, either found by querying the server or picked from the fixed list.
            cmd = New OleDbCommand("insert into WELVATO_Servers (ServerName,ServerVersion) values(?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@ServerVersion", ComboBox2.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox1.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_DatabaseRoleExclusions  then
        If CurRecordName = "WELVATO_DatabaseRoleExclusions" Then

            ' Three columns come from boxes 1 to 3. ComboBox2 offers only databases already
            ' registered in WELVATO_Databases for the chosen server, and ComboBox3 offers the
            ' fixed database role names.
            cmd = New OleDbCommand("insert into WELVATO_DatabaseRoleExclusions (ServerName, DatabaseName, DatabaseRole) values(?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@DatabaseRole", ComboBox3.Text)

            Try
                cmd.ExecuteNonQuery()
                ' The success text names only the excluded role in ComboBox3, not the server or
                ' database.
                LblMsg.Text = "Success record " & ComboBox3.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Verify the database is a monitored database " & "Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_DatabaseUserExclusions  then
        If CurRecordName = "WELVATO_DatabaseUserExclusions" Then
            ' ComboBox3's user list is filled from the chosen database's sysusers when ComboBox2
            ' changes, so a database must be picked before a user can be chosen.
            cmd = New OleDbCommand("insert into WELVATO_DatabaseUserExclusions (ServerName, DatabaseName, username) values(?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@username", ComboBox3.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox3.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Verify the database is a monitored database " & "Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_Server_RecordExclusions  then
        If CurRecordName = "WELVATO_Server_RecordExclusions" Then
            ' ComboBox2 maps to UserName and holds logins read from the server's syslogins.
            ' ComboBox3 maps to Role and holds the fixed server role names.
            cmd = New OleDbCommand("insert into WELVATO_Server_RecordExclusions (ServerName, UserName, Role) values(?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@UserName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@Role", ComboBox3.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox3.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_DatabaseActionExclusions  then
        If CurRecordName = "WELVATO_DatabaseActionExclusions" Then
            ' ComboBox3 supplies the Action column from the fixed permission list filled in
            ' LoadListboxes.
            cmd = New OleDbCommand("insert into WELVATO_DatabaseActionExclusions (ServerName, DatabaseName, Action) values(?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@Action", ComboBox3.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox3.Text & " has been Added"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_ObjectExclusions  then
        If CurRecordName = "WELVATO_ObjectExclusions" Then
            ' Five columns come from boxes 1 to 5. Grantee and object are read from the chosen
            ' database when ComboBox2 changes, and the action comes from the fixed permission
            ' list.
            cmd = New OleDbCommand("insert into WELVATO_ObjectExclusions (ServerName, DatabaseName, grantee, object, action) values(?,?,?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@grantee", ComboBox3.Text)
            cmd.Parameters.AddWithValue("@object", ComboBox4.Text)
            cmd.Parameters.AddWithValue("@action", ComboBox5.Text)

            Try
                cmd.ExecuteNonQuery()
                ' The message lists grantee, object and action but leaves out the server and
                ' database.
                LblMsg.Text = "Success record " & ComboBox3.Text & "," & ComboBox4.Text & "," & ComboBox5.Text & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_ServerRoleExclusions  then
        If CurRecordName = "WELVATO_ServerRoleExclusions" Then
            ' The Roles column takes ComboBox2, which for this table holds the fixed server role
            ' list.
            cmd = New OleDbCommand("insert into WELVATO_ServerRoleExclusions (ServerName, Roles) values(?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@Roles", ComboBox2.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox2.Text & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_ServerUserExclusions  then
        If CurRecordName = "WELVATO_ServerUserExclusions" Then
            ' The UserName column takes a login that the ComboBox1 handler read from the chosen
            ' server.
            cmd = New OleDbCommand("insert into WELVATO_ServerUserExclusions (ServerName, UserName) values(?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@UserName", ComboBox2.Text)

            Try
                cmd.ExecuteNonQuery()
                LblMsg.Text = "Success record " & ComboBox2.Text & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_Server_Ignore_Records  then
        If CurRecordName = "WELVATO_Server_Ignore_Records" Then
            ' Five columns. ComboBox3 is first filled with the server's logins and then replaced
            ' by the chosen database's login users. ComboBox4 holds server and database role
            ' names, and ComboBox5 offers only "1".
            cmd = New OleDbCommand("insert into WELVATO_Server_Ignore_Records (ServerName, DatabaseName, UserName,GroupName,IgnoreFlag) values(?,?,?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@UserName", ComboBox3.Text)
            cmd.Parameters.AddWithValue("@GroupName", ComboBox4.Text)
            cmd.Parameters.AddWithValue("@IgnoreFlag", ComboBox5.Text)

            Try
                cmd.ExecuteNonQuery()
                ' The message includes server, database, group and flag, but not the user in
                ' ComboBox3.
                LblMsg.Text = "Success Server Ignore record " & ComboBox1.Text & "," & ComboBox2.Text & "," & ComboBox4.Text & "," & ComboBox5.Text & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Insert has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' if current table is WELVATO_Database_Ignore_Records  then
        If CurRecordName = "WELVATO_Database_Ignore_Records" Then
            ' Six columns. ComboBox3 and ComboBox4 hold the users and objects of the chosen
            ' database, ComboBox5 holds the permission list, and ComboBox6 offers only "1".
            cmd = New OleDbCommand("insert into WELVATO_Database_Ignore_Records (ServerName, DatabaseName, Grantee, Object, Action, IgnoreFlag) values(?,?,?,?,?,?)", CNANPerm)
            cmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@DatabaseName", ComboBox2.Text)
            cmd.Parameters.AddWithValue("@Grantee", ComboBox3.Text)
            cmd.Parameters.AddWithValue("@Object", ComboBox4.Text)
            cmd.Parameters.AddWithValue("@Action", ComboBox5.Text)
            cmd.Parameters.AddWithValue("@IgnoreFlag", ComboBox6.Text)

            Try
                cmd.ExecuteNonQuery()
                ' The message echoes all six values in column order, joined by commas.
                LblMsg.Text = "Success Database Ignore record " & ComboBox1.Text & "," & ComboBox2.Text & "," & ComboBox3.Text & "," & ComboBox4.Text & "," & ComboBox5.Text & "," & ComboBox6.Text & " has been Added."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        ' These lines run after every save attempt, whether it succeeded or failed, and even when
        ' no table matched. CmdNewRecord_Click offers to save only while ComboBox1 is enabled, and
        ' its call to ChkValidBoxes turns the applicable boxes back on.
        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        ComboBox4.Enabled = False
        ComboBox5.Enabled = False
        ComboBox6.Enabled = False
        ComboBox7.Enabled = False
        ComboBox8.Enabled = False
    End Sub
    ''' <summary>
    ''' Shows and enables box N when LblN is non-empty and its last two characters are not "ID". The
    ''' test is case-sensitive, so a caption ending in "Id" still shows. The routine never hides or
    ''' disables anything, so a box that does not qualify keeps whatever state it already has.
    ''' Example: Lbl1 "ServerName" shows box 1, and Lbl2 "DatabaseID" leaves box 2 untouched.
    ''' </summary>
    Private Sub ChkValidBoxes()
        'if a label name is set and does not end in ID then show and enable its box
        If (Lbl1 <> "") And (Microsoft.VisualBasic.Right(Lbl1, 2)) <> "ID" Then
            Label1.Text = Lbl1
            Label1.Enabled = True
            ComboBox1.Enabled = True
            Label1.Visible = True
            ComboBox1.Visible = True
        End If
        If (Lbl2 <> "") And (Microsoft.VisualBasic.Right(Lbl2, 2)) <> "ID" Then
            Label2.Text = Lbl2
            Label2.Enabled = True
            ComboBox2.Enabled = True
            Label2.Visible = True
            ComboBox2.Visible = True
        End If
        If (Lbl3 <> "") And (Microsoft.VisualBasic.Right(Lbl3, 2)) <> "ID" Then
            Label3.Text = Lbl3
            Label3.Enabled = True
            ComboBox3.Enabled = True
            Label3.Visible = True
            ComboBox3.Visible = True
        End If
        If (Lbl4 <> "") And (Microsoft.VisualBasic.Right(Lbl4, 2)) <> "ID" Then
            Label4.Text = Lbl4
            Label4.Enabled = True
            ComboBox4.Enabled = True
            Label4.Visible = True
            ComboBox4.Visible = True
        End If
        If (Lbl5 <> "") And (Microsoft.VisualBasic.Right(Lbl5, 2)) <> "ID" Then
            Label5.Text = Lbl5
            Label5.Enabled = True
            ComboBox5.Enabled = True
            Label5.Visible = True
            ComboBox5.Visible = True
        End If
        ' Boxes 6 to 8 follow the same rule. Only the two ignore-record tables use a sixth column
        ' in the shown inserts, and none use the seventh or eighth.
        If Lbl6 <> "" And (Microsoft.VisualBasic.Right(Lbl6, 2)) <> "ID" Then
            Label6.Text = Lbl6
            Label6.Enabled = True
            ComboBox6.Enabled = True
            Label6.Visible = True
            ComboBox6.Visible = True
        End If
        If Lbl7 <> "" And (Microsoft.VisualBasic.Right(Lbl7, 2)) <> "ID" Then
            Label7.Text = Lbl7
            Label7.Enabled = True
            ComboBox7.Enabled = True
            Label7.Visible = True
            ComboBox7.Visible = True
        End If
        If Lbl8 <> "" And (Microsoft.VisualBasic.Right(Lbl8, 2)) <> "ID" Then
            Label8.Text = Lbl8
            Label8.Enabled = True
            ComboBox8.Enabled = True
            Label8.Visible = True
            ComboBox8.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Reads the file at g_strINIFilePath one line at a time. A bracketed line begins a new row of
    ''' strArray, and a later "ServerVer" line fills that row's version. Lines of any other form are
    ''' ignored. The array is not cleared first; it is only overwritten row by row from index 0.
    ''' </summary>
    Private Sub Load_INI_into_Array()
        Dim myFileLine As String

        'open file as stream reader
        Using MyStreamReader As New StreamReader(g_strINIFilePath)
            ' intArrayCnt is the index of the last filled row, and -1 means no row yet. A
            ' "ServerVer" line that appears before any server section is ignored. Only 101
            ' sections fit, at indexes 0 to 100, and later sections are ignored.
            intArrayCnt = -1
            ' loop through file and add items to array
            Do   'needed for streamreader loop
                ' ReadLine returns Nothing at end of file. Nothing compares unequal to "[" and to
                ' "ServerVer", so that final pass changes nothing, and the Until test then ends
                ' the loop.
                myFileLine = MyStreamReader.ReadLine
                'check if the current line is a server name by looking at the first character of the line
                If Microsoft.VisualBasic.Left(myFileLine, 1) = "[" And Mid(myFileLine, 2, 7) <> "Servers" Then
                    ' Example: when intArrayCnt is 100 it moves to 101, past the last row, so the
                    ' write below is skipped. From then on 101 fails both bounds checks, and every
                    ' later section and version line is dropped.
                    If intArrayCnt <= UBound(strArray, 1) Then intArrayCnt = intArrayCnt + 1
                    'load server and remove bracket contained in the text
                    If intArrayCnt <= UBound(strArray, 1) Then strArray(intArrayCnt, 0) = Mid(myFileLine, 2, Len(myFileLine) - 2)
                ElseIf Microsoft.VisualBasic.Left(myFileLine, 9) = "ServerVer" AndAlso intArrayCnt >= 0 AndAlso intArrayCnt <= UBound(strArray, 1) Then
                    ' load the server version
                    strArray(intArrayCnt, 1) = Mid(myFileLine, 11)
                End If
            Loop Until myFileLine Is Nothing
            MyStreamReader.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Fills the dropdowns for the current table when the form loads. ComboBox1 is filled from the
    ''' server names in the settings file when adding a server. For every other table it is filled
    ''' from the servers already registered in WELVATO_Servers. The role, action and flag lists are
    ''' fixed; the lists that depend on a selection are filled by the SelectedIndexChanged handlers.
    ''' </summary>
    Private Sub LoadListboxes()

        ' if current table is WELVATO_Servers  then
        If CurRecordName = "WELVATO_Servers" Then
            'loop through available servers in INI file
            Dim c As Integer = 0
            ' Adds names in row order and stops at the first empty one. Example: three sections
            ' fill rows 0 to 2, so c = 3 finds Nothing and ends the loop after three items. A
            ' section written "[]" stores an empty name and ends the list at that row.
            For c = 0 To strArray.GetUpperBound(0)
                If strArray(c, 0) = "" Then
                    Exit For
                Else
                    ComboBox1.Items.Add(strArray(c, 0))
                End If
            Next
            ' create the list for server version
            ComboBox2.Items.Add("2005")
            ' These labels are the same ones the version query in ComboBox1_SelectedIndexChanged
            ' gives for major versions 9 to 15, so a detected version matches an item in the list.
            ComboBox2.Items.Add("2008")
            ComboBox2.Items.Add("2012")
            ComboBox2.Items.Add("2014")
            ComboBox2.Items.Add("2016")
            ComboBox2.Items.Add("2017")
            ComboBox2.Items.Add("2019")
        End If

        ' if current table is WELVATO_Databases  then
        If CurRecordName = "WELVATO_Databases" Then
            'declare local variables
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            Dim oleDAServer As OleDbDataAdapter

            SourceCmd = New OleDbCommand
            dsTarget = New DataSet
            SourceCmd.Connection = CNANPerm
            ' 180 seconds applies to this one command. Every other command on this form sets the
            ' same value on its own.
            SourceCmd.CommandTimeout = 180


            ' Only servers already in WELVATO_Servers can be chosen, so a server must be added before
            ' its databases.
            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            oleDAServer = New OleDbDataAdapter(SourceCmd)
            ' The rows land in a DataTable named "servers". The DataView has no filter or sort, so
            ' the items keep the order in which the server returned them.
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))

            ' Clearing first leaves only WELVATO_Servers rows in the list. If that table is empty,
            ' ComboBox1 stays empty, no server can be picked, and none of the dependent lists ever
            ' fill.
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ' The column value is added as an object. The text it shows is what ComboBox1.Text
                ' later carries into target connection strings and inserts.
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

        End If

        ' if current table is WELVATO_ServerRoleExclusions  then
        If CurRecordName = "WELVATO_ServerRoleExclusions" Then
            ' Same server query as above. For this table the only dependent list is the fixed
            ' server role list, so picking a server triggers no further loading.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet


            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()

            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next
            ' ComboBox2 is not cleared before the fixed server role names are added. LoadListboxes
            ' runs once per load, so each name appears once.
            ComboBox2.Items.Add("bulkadmin")
            ComboBox2.Items.Add("dbcreator")
            ComboBox2.Items.Add("diskadmin")
            ComboBox2.Items.Add("processadmin")
            ComboBox2.Items.Add("public")
            ComboBox2.Items.Add("securityadmin")
            ComboBox2.Items.Add("serveradmin")
            ComboBox2.Items.Add("setupadmin")
            ComboBox2.Items.Add("sysadmin")
        End If

        ' if current table is WELVATO_ServerUserExclusions  then
        If CurRecordName = "WELVATO_ServerUserExclusions" Then
            ' For server-level user exclusions only the server list is loaded here. ComboBox2 gets
            ' the server's logins when a server is picked.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next
        End If

        ' if current table is WELVATO_Server_RecordExclusions  then
        If CurRecordName = "WELVATO_Server_RecordExclusions" Then
            ' Servers go into ComboBox1 and fixed server roles into ComboBox3. The login list for
            ' ComboBox2 comes from the target server in the ComboBox1 handler.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next
            ComboBox3.Items.Add("bulkadmin")
            ComboBox3.Items.Add("dbcreator")
            ComboBox3.Items.Add("diskadmin")
            ComboBox3.Items.Add("processadmin")
            ComboBox3.Items.Add("public")
            ComboBox3.Items.Add("securityadmin")
            ComboBox3.Items.Add("serveradmin")
            ComboBox3.Items.Add("setupadmin")
            ComboBox3.Items.Add("sysadmin")
        End If

        ' if current table is WELVATO_DatabaseRoleExclusions  then
        If CurRecordName = "WELVATO_DatabaseRoleExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

            ' ComboBox3 is cleared and refilled with fixed database role names. The database list
            ' for ComboBox2 waits for a server to be picked.
            ComboBox3.Items.Clear()
            ComboBox3.Items.Add("db_accessadmin")
            ComboBox3.Items.Add("db_backupoperator")
            ComboBox3.Items.Add("db_datareader")
            ComboBox3.Items.Add("db_datawriter")
            ComboBox3.Items.Add("db_ddladmin")
            ComboBox3.Items.Add("db_owner")
            ComboBox3.Items.Add("db_securityadmin")
            ComboBox3.Items.Add("public")
            ComboBox3.Items.Add("db_ssisadmin")
            ComboBox3.Items.Add("db_ssisltduser")
            ComboBox3.Items.Add("db_ssisoperator")
            ComboBox3.Items.Add("dc_admin")
            ComboBox3.Items.Add("dc_operator")
            ComboBox3.Items.Add("dc_proxy")
            ComboBox3.Items.Add("policyAdministratorRole")
            ComboBox3.Items.Add("RXExecRole")
            ComboBox3.Items.Add("ServerGroupAdministratorRole")
            ComboBox3.Items.Add("ServerGroupReaderRole")
            ComboBox3.Items.Add("SQLAgentOperatorRole")
            ComboBox3.Items.Add("SQLAgentReaderRole")
            ComboBox3.Items.Add("SQLAgentUserRole")
            ComboBox3.Items.Add("TargetServersRole")
            ComboBox3.Items.Add("UtilityCMRReader")
            ComboBox3.Items.Add("UtilityIMRReader")
            ComboBox3.Items.Add("UtilityIMMRWriter")
        End If

        ' if current table is WELVATO_DatabaseUserExclusions  then
        If CurRecordName = "WELVATO_DatabaseUserExclusions" Then

            ' This table needs three picks in turn: a server here, then its monitored databases
            ' when ComboBox1 changes, then the users of the chosen database when ComboBox2
            ' changes.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView

            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")

            ComboBox1.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("servers"))

            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

        End If

        ' if current table is WELVATO_DatabaseActionExclusions  then
        If CurRecordName = "WELVATO_DatabaseActionExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next
            ' Fixed permission names for the Action column, shown in ComboBox3 because this
            ' table's third column is the action.
            ComboBox3.Items.Clear()
            ComboBox3.Items.Add("Execute")
            ComboBox3.Items.Add("References")
            ComboBox3.Items.Add("CONNECT")
            ComboBox3.Items.Add("VIEW DEFINITION")
            ComboBox3.Items.Add("Alter")
            ComboBox3.Items.Add("Control")
            ComboBox3.Items.Add("Delete")
            ComboBox3.Items.Add("Insert")
            ComboBox3.Items.Add("Select")
            ComboBox3.Items.Add("Take ownership")
            ComboBox3.Items.Add("Update")
            ComboBox3.Items.Add("SHOWPLAN")
        End If

        ' if current table is WELVATO_ObjectExclusions  then
        If CurRecordName = "WELVATO_ObjectExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            ComboBox1.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("servers"))
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

            ' For object exclusions the permission list goes into ComboBox5. Grantees and objects
            ' in ComboBox3 and ComboBox4 depend on the database chosen later.
            ComboBox5.Items.Clear()
            ComboBox5.Items.Add("Execute")
            ComboBox5.Items.Add("References")
            ComboBox5.Items.Add("CONNECT")
            ComboBox5.Items.Add("VIEW DEFINITION")
            ComboBox5.Items.Add("Alter")
            ComboBox5.Items.Add("Control")
            ComboBox5.Items.Add("Delete")
            ComboBox5.Items.Add("Insert")
            ComboBox5.Items.Add("Select")
            ComboBox5.Items.Add("Take ownership")
            ComboBox5.Items.Add("Update")
            ComboBox5.Items.Add("SHOWPLAN")
        End If

        ' if current table is WELVATO_Server_Ignore_Records  then
        If CurRecordName = "WELVATO_Server_Ignore_Records" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            ComboBox1.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("servers"))
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

            ' ComboBox4 feeds the GroupName column. It holds the server role names followed by the
            ' database role names in a single list.
            ComboBox4.Items.Clear()
            ComboBox4.Items.Add("bulkadmin")
            ComboBox4.Items.Add("dbcreator")
            ComboBox4.Items.Add("diskadmin")
            ComboBox4.Items.Add("processadmin")
            ComboBox4.Items.Add("public")
            ComboBox4.Items.Add("securityadmin")
            ComboBox4.Items.Add("serveradmin")
            ComboBox4.Items.Add("setupadmin")
            ComboBox4.Items.Add("sysadmin")
            ComboBox4.Items.Add("db_accessadmin")
            ComboBox4.Items.Add("db_backupoperator")
            ComboBox4.Items.Add("db_datareader")
            ComboBox4.Items.Add("db_datawriter")
            ComboBox4.Items.Add("db_ddladmin")
            ComboBox4.Items.Add("db_owner")
            ComboBox4.Items.Add("db_securityadmin")
            ComboBox4.Items.Add("public")
            ComboBox4.Items.Add("db_ssisadmin")
            ComboBox4.Items.Add("db_ssisltduser")
            ComboBox4.Items.Add("db_ssisoperator")
            ComboBox4.Items.Add("dc_admin")
            ComboBox4.Items.Add("dc_operator")
            ComboBox4.Items.Add("dc_proxy")
            ComboBox4.Items.Add("policyAdministratorRole")
            ComboBox4.Items.Add("RXExecRole")
            ComboBox4.Items.Add("ServerGroupAdministratorRole")
            ComboBox4.Items.Add("ServerGroupReaderRole")
            ComboBox4.Items.Add("SQLAgentOperatorRole")
            ComboBox4.Items.Add("SQLAgentReaderRole")
            ComboBox4.Items.Add("SQLAgentUserRole")
            ComboBox4.Items.Add("TargetServersRole")
            ComboBox4.Items.Add("UtilityCMRReader")
            ComboBox4.Items.Add("UtilityIMRReader")
            ComboBox4.Items.Add("UtilityIMMRWriter")

            ComboBox5.Items.Clear()
            ' The only flag offered. It is stored in IgnoreFlag as the string "1".
            ComboBox5.Items.Add("1")
        End If

        ' if current table is WELVATO_Database_Ignore_Records  then
        If CurRecordName = "WELVATO_Database_Ignore_Records" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select serverName from WELVATO_Servers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "servers")
            dvSource = New DataView(dsTarget.Tables("servers"))
            ComboBox1.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox1.Items.Add(dvSource(i)("serverName"))
            Next

            ' Permission list for the Action column. Users and objects for ComboBox3 and ComboBox4
            ' are read once a database is picked.
            ComboBox5.Items.Clear()
            ComboBox5.Items.Add("Execute")
            ComboBox5.Items.Add("References")
            ComboBox5.Items.Add("CONNECT")
            ComboBox5.Items.Add("VIEW DEFINITION")
            ComboBox5.Items.Add("Alter")
            ComboBox5.Items.Add("Control")
            ComboBox5.Items.Add("Delete")
            ComboBox5.Items.Add("Insert")
            ComboBox5.Items.Add("Select")
            ComboBox5.Items.Add("Take ownership")
            ComboBox5.Items.Add("Update")
            ComboBox5.Items.Add("SHOWPLAN")

            ComboBox6.Items.Clear()
            ' Single IgnoreFlag value for database ignore records.
            ComboBox6.Items.Add("1")
        End If
    End Sub
    ''' <summary>
    ''' Runs whenever ComboBox1's selection changes, whether the user or code changed it. For
    ''' server-level tables and the version lookup it opens a new connection to the chosen server's
    ''' master catalog. For database-level tables it asks WELVATO_Databases on CNANPerm instead.
    ''' ComboBox1.Text becomes the Data Source, and any previous CNTarget is closed before it is
    ''' replaced.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged


        ' if current table is WELVATO_Servers
        If CurRecordName = "WELVATO_Servers" Then
            ' need to determine version information using the remote database connection.  Open a connection to the remote server and check the version
            If CNTarget IsNot Nothing Then CNTarget.Close()
            CNTarget = New OleDbConnection
            ' Connects to the master catalog of the chosen server with the current Windows
            ' credentials. A new connection object replaces CNTarget on every selection. If the
            ' open fails, a message is shown and the handler returns.
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                ' If the open fails, Exit Sub leaves ComboBox2 as it was, so an earlier server's
                ' value can remain visible.
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try
            Dim SourceCmd As OleDbCommand
            SourceCmd = New OleDbCommand
            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180
            ' The CASE reads the first two characters of productversion. Example: "13.0.x" gives
            ' "13", which maps to "2016", and "9.00.x" gives "9.", which maps to "2005"; that is
            ' why single-digit majors are written with the dot. A major that is not listed makes
            ' the CASE return NULL. ExecuteScalar then returns DBNull, and Convert.ToString turns
            ' that into "", leaving ComboBox2 blank.
            SourceCmd.CommandText = "select case substring(convert(varchar(50), serverproperty('productversion')),1,2) " & _
                                    "When '8.' then '2000' When '9.' then '2005' when '10' then '2008' when '11' then '2012' when '12' then '2014' when '13' then '2016' when '14' then '2017' when '15' then '2019' END"
            ' The version is placed in the box by setting Text, not by selecting a list item.
            ' ComboBox2_SelectedIndexChanged has no WELVATO_Servers branch, so this assignment
            ' triggers no further loading.
            ComboBox2.Text = Convert.ToString(SourceCmd.ExecuteScalar())

        End If

        ' if current table is WELVATO_Databases  then
        If CurRecordName = "WELVATO_Databases" Then
            ' need to read list of databases from target server. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            ' Databases are read from the live server's master catalog, not from WELVATO, because
            ' this table registers new monitored databases.
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' Lists every database on the live target server, not only the monitored ones.
            ' Databases are added to WELVATO_Databases from this list.
            SourceCmd.CommandText = "select name from sys.sysdatabases"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            ' sys.sysdatabases includes the system databases, so they are offered too.
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ' Clearing first means that picking a different server replaces the database list
            ' instead of adding to it.
            ComboBox2.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("name"))
            Next


        End If

        ' if current table is WELVATO_ServerUserExclusions  then
        If CurRecordName = "WELVATO_ServerUserExclusions" Then
            ' need to read the login list from the remote server. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' syslogins rows with hasaccess = 1 are logins allowed to connect, and isntgroup = 0
            ' leaves out Windows groups. Individual Windows and SQL logins remain.
            SourceCmd.CommandText = "select loginname from syslogins where hasaccess = 1 and isntgroup = 0"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "logins")
            ' The login list replaces ComboBox2 and supplies the UserName column on save.
            ComboBox2.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("logins"))
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("loginname"))
            Next


        End If

        ' if current table is WELVATO_Server_RecordExclusions  then
        If CurRecordName = "WELVATO_Server_RecordExclusions" Then


            ' Uses the same login query as the server user exclusions. The logins land in
            ' ComboBox2, which maps to the UserName column of WELVATO_Server_RecordExclusions.
            If CNTarget IsNot Nothing Then CNTarget.Close()
            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select loginname from syslogins where hasaccess = 1 and isntgroup = 0"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "logins")
            dvSource = New DataView(dsTarget.Tables("logins"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("loginname"))
            Next

        End If

        ' if current table is WELVATO_DatabaseRoleExclusions  then
        If CurRecordName = "WELVATO_DatabaseRoleExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            ' No target connection is opened for this table, so CNTarget keeps whatever connection
            ' an earlier selection left.
            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            ' For database-level exclusions the database list comes from WELVATO_Databases, not from
            ' the target server. Only databases already registered as monitored for this server
            ' can be chosen. The server name is bound to the "?" placeholder.
            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            ' Example: choosing SRV1 lists the WELVATO_Databases rows whose ServerName is SRV1. A
            ' server with no registered databases leaves ComboBox2 empty, and then no role
            ' exclusion can name a database from the list.
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()

            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next
        End If

        ' if current table is WELVATO_DatabaseUserExclusions  then
        If CurRecordName = "WELVATO_DatabaseUserExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            ' Same monitored-database lookup on CNANPerm. The users for ComboBox3 are read from
            ' the target database only after a database is picked.
            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next

        End If

        ' if current table is WELVATO_DatabaseActionExclusions  then
        If CurRecordName = "WELVATO_DatabaseActionExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            ' Action exclusions also offer only registered databases. The action list in ComboBox3
            ' was fixed at load.
            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next

        End If

        ' if current table is WELVATO_ObjectExclusions  then
        If CurRecordName = "WELVATO_ObjectExclusions" Then
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            ' Object exclusions use the registered databases too. Grantees and objects follow in
            ' the ComboBox2 handler.
            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0

            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next

        End If

        ' if current table is WELVATO_Server_Ignore_Records  then
        If CurRecordName = "WELVATO_Server_Ignore_Records" Then

            ' This branch reads two sources in turn: monitored databases from WELVATO into
            ' ComboBox2, then logins from the live server into ComboBox3. The WELVATO query runs
            ' first, so the database list fills even if the target server cannot be reached.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0

            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next

            ' need to read the login list from the remote server. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            ' If this open fails, ComboBox2 is already filled but ComboBox3 keeps its previous
            ' login list.
            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=master;Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try


            ' The same command object is moved from CNANPerm to the target connection instead of a
            ' new one being created.
            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select loginname from syslogins where hasaccess = 1 and isntgroup = 0"
            ' This command was first used for the WELVATO_Databases query, which had one "?"
            ' parameter. The logins query has no placeholder, so the leftover ServerName parameter
            ' is removed before the command is reused on the target connection.
            SourceCmd.Parameters.Clear()

            oleDAServer = New OleDbDataAdapter(SourceCmd)
            ' A second table name, "logins", lets the same DataSet hold both result sets without
            ' the login rows mixing into "databases".
            oleDAServer.Fill(dsTarget, "logins")
            dvSource = New DataView(dsTarget.Tables("logins"))
            ' This server-wide login list is temporary. When a database is picked, the ComboBox2
            ' handler replaces ComboBox3 with that database's login users.
            ComboBox3.Items.Clear()
            i = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox3.Items.Add(dvSource(i)("loginname"))
            Next

        End If


        ' if current table is WELVATO_Database_Ignore_Records  then
        If CurRecordName = "WELVATO_Database_Ignore_Records" Then

            ' Only the database list is loaded here. Users and objects are read from the chosen
            ' database when ComboBox2 changes.
            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNANPerm
            SourceCmd.CommandTimeout = 180

            SourceCmd.CommandText = "select DatabaseName from WELVATO_Databases where ServerName = ?"
            SourceCmd.Parameters.AddWithValue("@ServerName", ComboBox1.Text)

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "databases")
            dvSource = New DataView(dsTarget.Tables("databases"))
            ComboBox2.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox2.Items.Add(dvSource(i)("DatabaseName"))
            Next
        End If

    End Sub
    ''' <summary>
    ''' The second step of the selection chain. With a server in ComboBox1 and a database in
    ''' ComboBox2, it connects to that database and refills ComboBox3 with its users and, for the
    ''' object-based tables, ComboBox4 with its objects. Tables without a branch here do nothing
    ''' when ComboBox2 changes, which includes the version text written into ComboBox2 by code.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If CurRecordName = "WELVATO_DatabaseUserExclusions" Then

            ' need to read list of users from the target database. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            ' Example: ComboBox1 "SRV1" and ComboBox2 "Sales" produce Initial Catalog=Sales and
            ' Data Source= SRV1, so the queries below run inside Sales rather than master.
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & ComboBox2.Text & ";Integrated Security=SSPI;Data Source= " & ComboBox1.Text


            Try
                CNTarget.Open()
            Catch ex As Exception
                ' On failure ComboBox3 keeps whatever list it had, which may belong to an earlier
                ' database.
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' sysusers holds both database users and database roles, so either can be chosen for
            ' the username column.
            SourceCmd.CommandText = "select name from sysusers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "users")
            dvSource = New DataView(dsTarget.Tables("users"))
            ' Clearing first means that picking another database replaces the user list.
            ComboBox3.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox3.Items.Add(dvSource(i)("name"))
            Next

        End If

        ' if current table is WELVATO_ObjectExclusions  then
        If CurRecordName = "WELVATO_ObjectExclusions" Then
            ' need to read list of users and objects from the target database. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & ComboBox2.Text & ";Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' Grantees for object exclusions come from the same sysusers list, so a role can be a
            ' grantee too.
            SourceCmd.CommandText = "select name from sysusers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "users")
            dvSource = New DataView(dsTarget.Tables("users"))
            ComboBox3.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox3.Items.Add(dvSource(i)("name"))
            Next

            ' The xtype codes keep system and user tables, internal tables, procedures, views,
            ' scalar functions and extended procedures. The command still points at CNTarget, and
            ' the new adapter fills a separate "objects" table, so "users" is left intact.
            SourceCmd.CommandText = "select name from sysobjects where xtype in ('S','U','IT','P','V','FN','X')"

            oleDAServer = New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "objects")
            dvSource = New DataView(dsTarget.Tables("objects"))
            ComboBox4.Items.Clear()
            ' i is reused from the user loop and reset by the For statement.
            i = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox4.Items.Add(dvSource(i)("name"))
            Next
        End If

        ' if current table is WELVATO_Server_Ignore_Records  then
        If CurRecordName = "WELVATO_Server_Ignore_Records" Then
            ' need to read list of login users from the target database. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & ComboBox2.Text & ";Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' islogin = 1 keeps only database users tied to a login. This list replaces the server
            ' login list that the ComboBox1 handler put in ComboBox3.
            SourceCmd.CommandText = "select name from sysusers where islogin = 1"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "users")
            dvSource = New DataView(dsTarget.Tables("users"))
            ComboBox3.Items.Clear()
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox3.Items.Add(dvSource(i)("name"))
            Next
        End If

        ' if current table is WELVATO_Database_Ignore_Records  then
        If CurRecordName = "WELVATO_Database_Ignore_Records" Then
            ' need to read list of users and objects from the target database. 
            If CNTarget IsNot Nothing Then CNTarget.Close()

            CNTarget = New OleDbConnection
            CNTarget.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;Initial Catalog=" & ComboBox2.Text & ";Integrated Security=SSPI;Data Source= " & ComboBox1.Text

            Try
                CNTarget.Open()
            Catch ex As Exception
                MsgBox("Unable to open a connection to the Target Server Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
                Exit Sub
            End Try

            Dim SourceCmd As OleDbCommand
            Dim dsTarget As DataSet
            Dim dvSource As DataView
            SourceCmd = New OleDbCommand
            dsTarget = New DataSet

            SourceCmd.Connection = CNTarget
            SourceCmd.CommandTimeout = 180

            ' Database ignore records take any sysusers name, roles included, as the grantee.
            SourceCmd.CommandText = "select name from sysusers"

            Dim oleDAServer As New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "users")
            ComboBox3.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("users"))
            Dim i As Integer = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox3.Items.Add(dvSource(i)("name"))
            Next

            ' The same object type filter as used for WELVATO_ObjectExclusions.
            SourceCmd.CommandText = "select name from sysobjects where xtype in ('S','U','IT','P','V','FN','X')"
            ' Same object filter. A new adapter is built because the command text changed, and its
            ' rows go into the "objects" table of the same DataSet.
            oleDAServer = New OleDbDataAdapter(SourceCmd)
            oleDAServer.Fill(dsTarget, "objects")
            ComboBox4.Items.Clear()
            dvSource = New DataView(dsTarget.Tables("objects"))
            i = 0
            For i = 0 To (dvSource.Count - 1)
                ComboBox4.Items.Add(dvSource(i)("name"))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Offers to save only when ComboBox1 has text and is still enabled. After SaveRecord has
    ''' disabled the boxes, no prompt appears. It then blanks all eight boxes and calls
    ''' ChkValidBoxes to enable the applicable ones again. Setting Text does not empty the item
    ''' lists, so the server list and the last dependent lists stay available.
    ''' </summary>
    Private Sub CmdNewRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNewRecord.Click
        Dim msg As Integer


        ' Example: ComboBox1 showing "SRV1" and still enabled means an unsaved entry, so the user
        ' is asked. A blank ComboBox1 skips the question even if other boxes hold text.
        If (ComboBox1.Text) <> "" And ComboBox1.Enabled = True Then
            'Call message subroutine
            msg = MsgBox("Do you want to save the current record before clearing fields? ", MsgBoxStyle.YesNo, "Warning")
            ' Yes saves through the same SaveRecord as the Save button. SaveRecord shows its own
            ' success or error text and disables the boxes, and clearing follows either way. No
            ' discards the entry.
            If msg = MsgBoxResult.Yes Then
                Call SaveRecord()
            End If
        End If
        ComboBox1.Text = ""
        ComboBox2.Text = ""
        ComboBox3.Text = ""
        ComboBox4.Text = ""
        ComboBox5.Text = ""
        ComboBox6.Text = ""
        ComboBox7.Text = ""
        ComboBox8.Text = ""

        ' ChkValidBoxes only enables. It undoes the disabling done by SaveRecord for the boxes
        ' whose captions apply.
        Call ChkValidBoxes()
    End Sub

    ''' <summary>
    ''' Runs before FormClosed. The caption and column globals are emptied so that the next form
    ''' reading them starts blank; with empty captions, ChkValidBoxes would show no boxes.
    ''' </summary>
    Private Sub WELVATOPermAddNewRecord_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Lbl1 = ""
        Col1 = ""
        Lbl2 = ""
        Col2 = ""
        Lbl3 = ""
        Col3 = ""
        Lbl4 = ""
        Col4 = ""
        Lbl5 = ""
        Col5 = ""
        Lbl6 = ""
        Col6 = ""
        Lbl7 = ""
        Col7 = ""
        Lbl8 = ""
        Col8 = ""

    End Sub

    Private Sub WELVATOPermAddRecVer2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the WELVATO connection opened in Load and the last target connection once the window has closed
        If CNANPerm IsNot Nothing Then CNANPerm.Dispose()
        ' CNTarget is Nothing when no server or database was ever picked, so the check avoids
        ' calling Dispose on Nothing. Only the last target connection is still held here, because
        ' each selection closed the one before it.
        If CNTarget IsNot Nothing Then CNTarget.Dispose()
    End Sub
End Class
