' Compares table row counts between a publisher database reached through CN and a subscriber
' server, so that replication differences can be seen in GrdReplication. The user picks a
' database, then a publication in it, then a subscriber server; each choice fills the next combo
' from the replication system tables. Validate reads estimated counts from sysindexes on both
' sides, pairs tables by name through a DataRelation and, where the estimates differ, falls back
' to exact count(*) through CountRows. The scan button does exact counts for every entry in the
' CurrentArticles string. Both paths stage rows in the temp table #repl_records on CN, read it
' back into the grid and drop it, so all of those steps must run on the same CN session and in
' that order.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Office.Interop

Public Class WELVATOReplication
    ''' <summary>
    ''' One adapter per query: DA lists databases, DA2 publications, DA3 servers, DA4 the publisher
    ''' counts and the final grid read, DA5 the subscriber counts. They are fields so that
    ''' FormClosing can dispose them.
    ''' </summary>
    Dim DA, DA2, DA3, DA4, DA5 As SqlDataAdapter
    ''' <summary>
    ''' Every query method assigns a new DataSet here, so DS holds only the latest query's tables.
    ''' ValidatePublication depends on DA5 filling the same DS that DA4 filled, because a
    ''' DataRelation can only join tables of one DataSet.
    ''' </summary>
    Dim DS As DataSet
    ''' <summary>
    ''' Each view pairs with the adapter of the same number and is disposed on close.
    ''' </summary>
    Dim DV, DV2, DV3, DV4, DV5 As DataView
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Shared SQL text that each method sets just before running it. CountRows overwrites it in the
    ''' middle of ValidatePublication's loop, which is why ValidatePublication assigns it again
    ''' before its next query.
    ''' </summary>
    Dim strsql As String
    ''' <summary>
    ''' Holds the global CurrentTimeOut as it was before the form loaded; FormClosed writes it back.
    ''' </summary>
    Dim SaveCurrentTimeOut As String
    ''' <summary>
    ''' Subscriber connection used by CheckReplicationArticles, which creates a new one for each
    ''' entry. CountRows declares a local of the same name that hides this field.
    ''' </summary>
    Dim CN_Subscription As SqlConnection
    ''' <summary>
    ''' LocalRowsOut and DestRowsOut carry CountRows' exact counts back to ValidatePublication as
    ''' text. CountRows sets both to empty on entry and fills them only once both counts succeed.
    ''' </summary>
    Dim LocalRowsOut As String
    Dim DestRowsOut As String


    ''' <summary>
    ''' Sets up the form: the title names CurrentDB, the global timeout is raised for as long as the
    ''' form is open, and CN is connected before LoadDropDowns queries it. If a skin is chosen,
    ''' controls are then recoloured.
    ''' </summary>
    Private Sub WELVATOReplication_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Check Replication for " & CurrentDB
        SaveCurrentTimeOut = CurrentTimeOut
        ' Kept at 60 until FormClosed restores the value saved on the line above.
        CurrentTimeOut = 60
        ' Must run before LoadDropDowns, which fills the database list through CN.
        ModLocal.DBConnect()
        LoadDropDowns()
        'Apply Skin if selected.
        If strSkin <> "Default" Then
            Dim ctl As Control
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each ctl In Me.Controls
                ' Select Case compares the exact runtime Type, so a control of a derived class
                ' matches none of these cases and is left unchanged.
                Select Case ctl.GetType

                    Case GetType(TextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Button)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ListBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ComboBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(RadioButton)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(GroupBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(CheckBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Panel)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(RichTextBox)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(MenuStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(Label)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(ToolStrip)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    Case GetType(DateTimePicker)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    ' Tab pages and the group boxes on them get the odd-row colours, while the
                    ' controls inside them get the main skin colours, so that the containers stand
                    ' out from their contents.
                    Case GetType(TabControl)
                        'Get TabPages
                        Dim TabPageSelect As Control
                        For Each TabPageSelect In ctl.Controls
                            Select Case TabPageSelect.GetType
                                Case GetType(TabPage)
                                    'Get Controls on Table
                                    Dim c As Control
                                    For Each c In TabPageSelect.Controls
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
                                            Case GetType(CheckBox)
                                                c.BackColor = BGSkin
                                                c.ForeColor = FGSkin
                                            Case GetType(Label)
                                                c.BackColor = BGSkin
                                                c.ForeColor = FGSkin
                                            Case GetType(RichTextBox)
                                                c.BackColor = BGSkin
                                                c.ForeColor = FGSkin
                                            Case GetType(BindingNavigator)
                                                c.BackColor = BGSkin
                                                c.ForeColor = FGSkin
                                            Case GetType(GroupBox)
                                                ' Children of a group box are coloured first; the
                                                ' group box itself is then given the odd-row colours
                                                ' after the loop.
                                                Dim C_Sub As Control
                                                For Each C_Sub In c.Controls
                                                    Select Case C_Sub.GetType
                                                        Case GetType(TextBox)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(Button)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(ListBox)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(ComboBox)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(RadioButton)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(CheckBox)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(Label)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(DateTimePicker)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                        Case GetType(GroupBox)
                                                            C_Sub.BackColor = BGSkin
                                                            C_Sub.ForeColor = FGSkin
                                                    End Select
                                                Next
                                                c.BackColor = OddRowBGSkin
                                                c.ForeColor = OddRowFGSkin
                                        End Select
                                    Next
                                    ' Set after the page's controls are done, giving the page the
                                    ' odd-row colours.
                                    TabPageSelect.BackColor = OddRowBGSkin
                                    TabPageSelect.ForeColor = OddRowFGSkin
                            End Select
                        Next
                    ' The grid's own colours come from ctl, but its alternating row styles are set
                    ' on GrdReplication by name.
                    Case GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                        GrdReplication.OddRowStyle.BackColor = OddRowBGSkin
                        GrdReplication.OddRowStyle.ForeColor = OddRowFGSkin
                        GrdReplication.EvenRowStyle.BackColor = EvenRowBGSkin
                        GrdReplication.EvenRowStyle.ForeColor = EvenRowFGSkin
                    Case GetType(C1.Win.C1Chart.C1Chart)
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    ' The 3D chart takes the odd-row colours instead of the main skin colours.
                    Case GetType(C1.Win.C1Chart3D.C1Chart3D)
                        ctl.BackColor = OddRowBGSkin
                        ctl.ForeColor = OddRowFGSkin
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills CboDatabases with every database name from sysdatabases. Whether a database actually
    ''' has publications is only checked when it is picked, in CboDatabases_SelectedIndexChanged. On
    ''' failure the list keeps whatever rows were added before the error.
    ''' </summary>
    Private Sub LoadDropDowns()
        Try
            'This will populate the Drop down list box with any database that has the publication installed. 
            strsql = "use master; select name from sysdatabases;"
            DA = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA.Fill(DS, "Databases")
            DV = New DataView(DS.Tables("Databases"))
            For ixrow As Integer = 0 To DV.Count - 1
                CboDatabases.Items.Add(DV(ixrow).Item("name"))
            Next
        Catch ex As Exception
            MsgBox("Unable to load database list box. Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the publication list for the chosen database and empties the publication text, so a
    ''' later Validate cannot use a publication from another database.
    ''' </summary>
    Private Sub CboDatabases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDatabases.SelectedIndexChanged
        Try
            CboPublications.Items.Clear()
            CboPublications.Text = ""
            ' Closing brackets are doubled inside the bracketed name, so a database named a]b
            ' becomes [a]]b] and cannot end the identifier early.
            strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & "]; select name from syspublications;"
            DA2 = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA2.Fill(DS, "Publications")
            DV2 = New DataView(DS.Tables("Publications"))
            ' An empty result leaves CboPublications empty, so Validate will refuse to run until
            ' another database is picked.
            If DV2.Count = 0 Then
                MsgBox("Sorry, there are no publications for this database", vbOKOnly, "Information")
                Exit Sub
            End If
            For ixrow As Integer = 0 To DV2.Count - 1
                CboPublications.Items.Add(DV2(ixrow).Item("name"))
            Next
        Catch ex As Exception
            ' A database without replication has no syspublications table, and SQL Server reports
            ' "Invalid object name 'syspublications'". Its first 14 characters are matched here,
            ' so that case is reported as having no publications instead of as an error.
            If Mid(ex.Message.ToString, 1, 14) = "Invalid object" Then
                MsgBox("Sorry, there are no publications for this database", vbOKOnly, "Information")
            Else
                MsgBox("Unable to load Publication list box for database: " & CboDatabases.Text & " verify table syspublications exists for this database. " & _
                       "Error = " & ex.Message.ToString, vbOKOnly, "ERROR")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The Validate button runs the sysindexes-based comparison for the chosen database,
    ''' publication and server.
    ''' </summary>
    Private Sub CmdValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdValidate.Click
        ValidatePublication()
    End Sub
    ''' <summary>
    ''' Builds one result row per published table subscribed by the chosen server: Local and Dest.
    ''' counts, their difference and a note. Steps run in order: publisher estimates, subscriber
    ''' estimates, relation, create #repl_records, insert rows, read them into the grid, drop the
    ''' table.
    ''' </summary>
    Private Sub ValidatePublication()
        Dim CountDiff As Integer
        Dim LocalCount As Integer
        Dim DestCount As Integer
        Dim tblName As String

        'Show the WaitCursor (an hourglass, typically)
        Cursor.Current = Cursors.WaitCursor
        ' Or evaluates all three lengths; any empty combo stops the run before a query is sent.
        If CboDatabases.Text.Length = 0 Or CboPublications.Text.Length = 0 Or CboServers.Text.Length = 0 Then
            MsgBox("Please select a valid destination server, database, and publication", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' sysindexes with indid 0 (heap) or 1 (clustered index) gives one row per user table, and
        ' its rowcnt is SQL Server's stored estimate, not a live count. The joins keep only tables
        ' that are articles of the chosen publication with a subscription on the chosen server.
        ' Apostrophes in the names are doubled for the string literals.
        strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & "];  select O.name, I.rowcnt " & _
                " from sysindexes as I   " & _
                " join sysobjects as O on O.id = I.id   " & _
                " join sysarticles as A on A.objid = O.id   " & _
                " Join syspublications as P on P.pubid = A.pubid   " & _
                " Join syssubscriptions as S on S.artid = A.artid   " & _
                " where O.xtype = 'U'  " & _
                " and I.indid in (1,0)  " & _
                " and P.name = '" & CboPublications.Text.Replace("'", "''") & "' " & _
                " and S.srvname = '" & CboServers.Text.Replace("'", "''") & "'"

        Try

            'Setup strsql to accumulate record counts including row count from Sysindexes
            DA4 = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA4.SelectCommand.CommandTimeout = 120 ' for slow connections
            DA4.Fill(DS, "LocalCounts")
            DV4 = New DataView(DS.Tables("LocalCounts"))
            ' No rows means the chosen server subscribes to no articles of this publication, so
            ' there is nothing to compare.
            If DV4.Count = 0 Then
                MsgBox(" Sorry, No records were returned.", vbOKOnly, "Information")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("There is a problem accumulating record counts for this publication. " & vbNewLine & _
                  "Did you select a valid publication, server, and database. You may also " & vbNewLine & _
                  "Require fully qualied table names if multiple schemas are present. " & vbNewLine & _
                  "Error = " & ex.Message.ToString, vbOKOnly, "Error")
            Exit Sub
        End Try
        ' The subscriber connection takes the string from GetAlternateConnection when it is not
        ' empty. Otherwise it uses integrated security with the publisher's database name as the
        ' subscriber's catalog.
        Dim CN2 As New SqlConnection
        Dim AlternateConnection1 As String = GetAlternateConnection(CboServers.Text)
        If AlternateConnection1 <> "" Then
            CN2.ConnectionString = AlternateConnection1
        Else
            CN2.ConnectionString = "Data Source=" & CboServers.Text & ";Initial Catalog=" & CboDatabases.Text & ";Integrated Security=True;Connect Timeout=60"
        End If


        'Setup strsql to accumulate record counts including row count from Sysindexes
        strsql = " use [" & CboDatabases.Text.Replace("]", "]]") & _
                  "]; select O.name, I.rowcnt " & _
                  " from sysindexes as I " & _
                  " join sysobjects as O on O.id = I.id " & _
                  " where I.indid in (1,0) " & _
                  " and O.xtype = 'U' "

        Try

            'Setup strsql to accumulate record counts including row count from Sysindexes

            CN2.Open()
            DA5 = New SqlDataAdapter(strsql, CN2)
            DA5.SelectCommand.CommandTimeout = 120 ' for slow connections
            ' Filled into the same DS as LocalCounts so that both tables can take part in one
            ' DataRelation.
            DA5.Fill(DS, "DestCounts")
            DV5 = New DataView(DS.Tables("DestCounts"))
            If DV5.Count = 0 Then
                MsgBox(" There is a problem accumulating record counts for this publication at the Destination server check sysindexes", vbOKOnly, "Information")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Sorry, there is a problem accumulating record counts for this publication Error = " & ex.Message.ToString, vbOKOnly, "Error")
            Exit Sub
        Finally
            ' Finally also runs when the Exit Sub calls above leave the Try, so CN2 is closed on
            ' every path.
            CN2.Close()
        End Try
        ' Links each LocalCounts row to the DestCounts rows with the same name. The False argument
        ' creates no constraints, so repeated or missing names raise no error. A publisher table
        ' with no subscriber match has no child rows and gets no result row.
        Dim relation1 As DataRelation = DS.Relations.Add( _
        "MergedCounts", _
        DS.Tables("LocalCounts").Columns("name"), _
        DS.Tables("DestCounts").Columns("name"), False)
        ' A local temp table lives only in CN's session, so the inserts and the read-back below
        ' must also go through CN.
        strsql = "create table #repl_records (Article varchar(250),LocalCount bigint, DestCount bigint, CountDiff bigint, Error varchar(250))"
        Dim insertcommand As SqlCommand
        Try
            insertcommand = New SqlCommand()
            insertcommand.Connection = CN
            insertcommand.CommandText = strsql
            insertcommand.CommandTimeout = 120 ' for slow connections
            ' If #repl_records is still there from an earlier run in this session, the create
            ' fails and the method stops here.
            insertcommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Unable to create repl_records table ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Exit Sub
        End Try

        Try
            For Each rowLocalCount As DataRow In DS.Tables("LocalCounts").Rows
                tblName = rowLocalCount("name").ToString
                ' rowcnt arrives as text and is converted into the Integer LocalCount.
                LocalCount = rowLocalCount("rowcnt").ToString
                For Each rowDestCount As DataRow In rowLocalCount.GetChildRows(relation1)
                    Dim ErrorMsg As String
                    ' Estimates are compared as text. When they are equal they are used as they
                    ' are. When they differ, CountRows runs an exact count(*) on both sides to
                    ' tell stale statistics apart from a real difference.
                    If rowLocalCount("rowcnt").ToString = rowDestCount("rowcnt").ToString Then
                        DestCount = rowDestCount("rowcnt").ToString
                        ErrorMsg = ""
                    Else
                        Call CountRows(tblName)
                        ' Example: estimates of 100 and 98 with exact counts of 100 and 100 give a
                        ' difference of 0 and the UPDATEUSAGE note, because the stored estimate
                        ' was stale. Exact counts of 100 and 98 give a difference of 2 and "Counts
                        ' do not match".
                        If DestRowsOut = LocalRowsOut Then
                            DestCount = DestRowsOut
                            LocalCount = LocalRowsOut
                            ErrorMsg = "Executed Row Count Indexes to not match Recommend DBCC UPDATEUSAGE to correct"
                        Else
                            DestCount = DestRowsOut
                            LocalCount = LocalRowsOut
                            ErrorMsg = "Counts do not match"
                        End If
                    End If
                    ' Positive when the publisher has more rows than the subscriber; for example,
                    ' 100 - 98 = 2.
                    CountDiff = LocalCount - DestCount
                    ' The numbers go in unquoted. Apostrophes in the table name are doubled so
                    ' that the literal stays whole.
                    insertcommand.CommandText = "insert into #repl_records (Article,LocalCount,DestCount,CountDiff,Error) values ('" & tblName.Replace("'", "''") & "'," & LocalCount & _
                                            "," & DestCount & "," & CountDiff & ",'" & ErrorMsg & "');"
                    insertcommand.ExecuteNonQuery()
                Next
            Next
        Catch ex As Exception
            MsgBox("Sorry, there was a problem retrieving the replication counts. ERROR:" & ex.ToString, MsgBoxStyle.OkOnly, "ERROR")
            ' Removes the half-filled table so that the next Validate or scan can create it again.
            DropReplRecords(insertcommand)
            Exit Sub
        End Try

        'Display counts
        strsql = "select Article, LocalCount as [Local Count], DestCount as [Dest. Count], CountDiff as [Difference], Error from #repl_records"
        Try
            DA4 = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA4.SelectCommand.CommandTimeout = 120 ' for slow connections
            DA4.Fill(DS, "AllCounts")
            GrdReplication.DataSource = DS.Tables("AllCounts")

        Catch ex As Exception
            MsgBox("Sorry, there is a problem accumulating record counts for this publication Error = " & ex.Message.ToString, vbOKOnly, "Error")
        End Try
        'Drop the temp table
        Try
            ' Dropped through insertcommand, which still uses CN, the session that owns the temp
            ' table.
            strsql = "drop table #repl_records"
            insertcommand.CommandText = strsql
            insertcommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("There is a problem dropping the #repl_records table. ERROR:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "Error")
        End Try
        ' Index 0 is Article and index 4 is Error, in the column order of the select read back
        ' into the grid.
        GrdReplication.Splits(0).DisplayColumns(0).Width = 180
        GrdReplication.Splits(0).DisplayColumns(4).Width = 180
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each field is disposed in its own Try, so one failure does not block the others. A
    ''' NullReferenceException, recognised by its message text, means that object was never created
    ''' (for example, the scan was never run), and it is passed over. Any other error shows a
    ''' warning, and Exit Sub skips the disposals that follow.
    ''' </summary>
    Private Sub WELVATOReplication_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            cmd.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DV.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DV2.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DV3.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DV4.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DV5.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DS.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DA.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DA2.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DA3.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        Try
            DA4.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then
            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
                Exit Sub
            End If
        End Try
        ' The last disposal needs no Exit Sub, because nothing follows it.
        Try
            DA5.Dispose()
        Catch ex As Exception
            If ex.Message.Contains("Object reference not set") Then

            Else
                MsgBox("Unable to dispose of some objects during close. This should not prevent " & vbNewLine & _
                       "the program from executing normally. ERROR: " & ex.Message, MsgBoxStyle.OkOnly, _
                       "Warning")
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Puts back the timeout saved in Load, so the raised value applies only while this form is
    ''' open.
    ''' </summary>
    Private Sub WELVATOReplication_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CurrentTimeOut = SaveCurrentTimeOut
    End Sub

    ''' <summary>
    ''' Lists the distinct subscriber servers for the chosen publication and clears any earlier
    ''' server choice. The vbTab characters are plain whitespace to SQL, and rows with a null
    ''' srvname are left out.
    ''' </summary>
    Private Sub CboPublications_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboPublications.SelectedIndexChanged
        Try
            CboServers.Items.Clear()
            CboServers.Text = ""
            strsql = "use [" & CboDatabases.Text.Replace("]", "]]") & "] select distinct S.srvname   from syssubscriptions" & vbTab & "as S " & _
                    " join sysarticles" & vbTab & vbTab & "as A on A.artid = S.artid  " & _
                    " join syspublications" & vbTab & "as P on P.pubid = A.pubid   where P.name = '" & CboPublications.Text.Replace("'", "''") & "' " & _
                    " and S.srvname is not null "
            DA3 = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA3.Fill(DS, "Servers")
            DV3 = New DataView(DS.Tables("Servers"))
            ' With no server listed, Validate and the row count check both stop at their
            ' empty-combo test.
            If DV3.Count = 0 Then
                MsgBox(" There is a problem locating a valid server for this publication", vbOKOnly, "Information")
                Exit Sub
            End If
            For ixrow As Integer = 0 To DV3.Count - 1
                CboServers.Items.Add(DV3(ixrow).Item("srvname"))
            Next
        Catch ex As Exception
            ' Every failure here gives the same message, without the exception text.
            MsgBox("Sorry, there is a problem locating a valid server fo this publication ", vbOKOnly, "Information")
        End Try
    End Sub

    ''' <summary>
    ''' The Scan button counts the entries in CurrentArticles and ignores the Boolean that comes
    ''' back.
    ''' </summary>
    Private Sub CmdScanForError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdScanForError.Click
        'Loop through replication Articles currently selected to monitor replication counts.
        CheckReplicationArticles(CurrentArticles)
    End Sub

    ''' <summary>
    ''' For each complete entry in Articles, opens the entry's subscriber, runs the exact count on
    ''' CN and on the subscriber, and stores server, database, table and counts in #repl_records.
    ''' The table is then shown in the grid and dropped. Any failure on one entry stops the whole
    ''' scan, drops the table and shows nothing.
    ''' </summary>
    Private Function CheckReplicationArticles(ByVal Articles As String) As Boolean
        'Show the WaitCursor (an hourglass, typically)
        Cursor.Current = Cursors.WaitCursor
        'Setup temp table to store the accumulated record counts.
        strsql = "create table #repl_records ([server] varchar(200), [database] varchar(200), Article varchar(250),LocalCount bigint, DestCount bigint, CountDiff bigint)"
        Dim insertcommand As New SqlCommand
        insertcommand.Connection = CN
        insertcommand.CommandText = strsql
        Try
            insertcommand.ExecuteNonQuery()
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Unable to create repl_records table ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            Return True
        End Try

        Dim ArticlesNotFound As Boolean = True
        ' The added bar makes sure the last entry is ended. For "T1,DB1,S2,X" the string becomes
        ' "T1,DB1,S2,X|". An input that already ends in "|" gains an empty trailing entry, which
        ' has no commas and is passed over.
        Articles = Articles & "|"
        Dim i As Integer = 1
        Dim ArticleCount As Integer = 0
        Dim DestArticleCount As Integer = 0
        Dim Difference As Integer
        Dim CountCmd As SqlCommand
        Dim CountSql As String
        Dim CurChar As String
        Dim Dstring As String
        Dim ArticleDatabase As String
        Dim DestServer As String
        Dim Linecounter As Integer
        Dim TmpStr As String
        ' EndPos marks where the current field starts, and i is the 1-based position being read
        ' with Mid.
        Dim EndPos As Integer = 1
        ' Articles holds entries of four comma-separated fields, each ended by "|". For
        ' "T1,DB1,S2,X|", Dstring = "T1", ArticleDatabase = "DB1", DestServer = "S2" and TmpStr = "X".
        ' An entry with fewer than three commas reaches "|" in an outer loop and is passed over
        ' without a count.
        Do
            CurChar = Mid(Articles, i, 1)
            If CurChar = "," Then
                ' The field runs from EndPos up to just before the comma. In "T1,DB1,...", the
                ' comma is at i = 3 with EndPos = 1, giving a length of 2 and the field "T1".
                Linecounter = i - EndPos
                Dstring = Mid(Articles, EndPos, Linecounter)
                EndPos = i + 1
                Do
                    i = i + 1
                    CurChar = Mid(Articles, i, 1)
                    If CurChar = "," Then
                        Linecounter = i - EndPos
                        ArticleDatabase = Mid(Articles, EndPos, Linecounter)
                        EndPos = i + 1
                        Do
                            i = i + 1
                            CurChar = Mid(Articles, i, 1)
                            If CurChar = "," Then
                                Linecounter = i - EndPos
                                ' The third field names the subscriber server that the count
                                ' is compared with.
                                DestServer = Mid(Articles, EndPos, Linecounter)
                                EndPos = i + 1
                                Do
                                    i = i + 1
                                    CurChar = Mid(Articles, i, 1)
                                    If CurChar = "|" Then
                                        Try
                                            Linecounter = i - EndPos
                                            TmpStr = Mid(Articles, EndPos, Linecounter)
                                            EndPos = i + 1
                                            'Make database connection
                                            CN_Subscription = New SqlConnection
                                            ' The subscriber connection comes from the entry's
                                            ' server and database, and a new connection is
                                            ' opened for every entry.
                                            Dim AlternateConnection1 As String = GetAlternateConnection(DestServer)
                                            If AlternateConnection1 <> "" Then
                                                CN_Subscription.ConnectionString = AlternateConnection1
                                            Else
                                                CN_Subscription.ConnectionString = "Data Source=" & DestServer & ";Initial Catalog=" & ArticleDatabase & ";Integrated Security=True;Connect Timeout=60"
                                            End If
                                            ' An open failure is caught below like any other count
                                            ' error, and it ends the scan.
                                            CN_Subscription.Open()
                                            'Get counts from Publisher
                                            CountSql = RowCountSql(QuoteIdentifier(ArticleDatabase))
                                            CountCmd = New SqlCommand
                                            CountCmd.Connection = CN
                                            CountCmd.CommandText = CountSql
                                            CountCmd.CommandTimeout = 120
                                            ' The table name goes in as the @tbl parameter.
                                            ' object_id then resolves it, with or without a schema
                                            ' prefix, in the database chosen by the USE.
                                            CountCmd.Parameters.AddWithValue("@tbl", Dstring)
                                            ' If the table is missing, RowCountSql's raiserror at
                                            ' severity 16 comes back as a SqlException. The catch
                                            ' below turns that into a failure of the whole scan.
                                            ArticleCount = CountCmd.ExecuteScalar()
                                            'Get counts from Subscriber
                                            CountCmd = New SqlCommand
                                            CountCmd.Connection = CN_Subscription
                                            CountCmd.CommandText = CountSql
                                            CountCmd.CommandTimeout = 120
                                            CountCmd.Parameters.AddWithValue("@tbl", Dstring)
                                            DestArticleCount = CountCmd.ExecuteScalar()
                                            ' Closed before the insert, which runs on CN, where
                                            ' the temp table lives.
                                            CN_Subscription.Close()
                                            ' The text forms are converted back to numbers for the
                                            ' subtraction, so 120 and 115 give 5.
                                            Difference = ArticleCount.ToString - DestArticleCount.ToString
                                            strsql = "insert into #repl_records ([Server],[database],Article,LocalCount,DestCount,Countdiff) values ('" & DestServer.Replace("'", "''") & "','" & ArticleDatabase.Replace("'", "''") & "','" & Dstring.Replace("'", "''") & "'," & ArticleCount.ToString & "," & _
                                                DestArticleCount.ToString & "," & Difference & ");"
                                            insertcommand.CommandText = strsql
                                            insertcommand.CommandTimeout = 120
                                            insertcommand.ExecuteNonQuery()
                                        Catch ex As Exception
                                            Cursor.Current = Cursors.Default
                                            ' Closing an already closed SqlConnection is allowed,
                                            ' so this is fine whichever step failed.
                                            CN_Subscription.Close()
                                            MsgBox("Article validation for replication failed. Error = " & vbNewLine & ex.Message.ToString, vbOKOnly, "ERROR")
                                            DropReplRecords(insertcommand)
                                            Return ArticlesNotFound
                                        End Try
                                        ' Exit Do leaves only the innermost loop. The three loops
                                        ' around it then see CurChar = "|" and end one after
                                        ' another.
                                        Exit Do
                                    End If
                                Loop Until CurChar = "|"
                            End If
                        Loop Until CurChar = "|"
                    End If
                Loop Until CurChar = "|"
            End If
            ' After any entry, complete or not, CurChar is its closing bar, so the next field
            ' starts just past it. After "T1,DB1,S2,X|", i is 12, EndPos becomes 13 and i moves on
            ' to 13, the first character of the next entry.
            If CurChar = "|" Then EndPos = i + 1
            i = i + 1
        Loop Until i >= Len(Articles)


        ' Reads the rows back for display. Entries that were passed over for having fewer than
        ' three commas do not appear.
        strsql = "select server as Server, [database] as [Database], Article, LocalCount as [Local Count], DestCount as [Dest. Count], CountDiff as [Difference] from #repl_records"
        Try
            DA4 = New SqlDataAdapter(strsql, CN)
            DS = New DataSet
            DA4.SelectCommand.CommandTimeout = 120 ' for slow connections
            DA4.Fill(DS, "AllCounts")
            GrdReplication.DataSource = DS.Tables("AllCounts")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Sorry, there is a problem accumulating record counts for monitored articles Error:" & ex.Message.ToString, vbOKOnly, "Error")
            DropReplRecords(insertcommand)
            Return ArticlesNotFound
        End Try
        'Drop the temp table
        Try
            strsql = "drop table #repl_records"
            insertcommand.CommandText = strsql
            insertcommand.CommandTimeout = 120 ' for slow connections
            insertcommand.ExecuteNonQuery()
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("There is a problem dropping the #repl_records table. ERROR:" & ex.Message.ToString, MsgBoxStyle.OkOnly, "Error")
            Return ArticlesNotFound
        End Try
        Cursor.Current = Cursors.Default
        Return ArticlesNotFound
    End Function

    ''' <summary>
    ''' Writes the grid, all rows with a header line, to a caret-delimited text file in the current
    ''' directory, then opens it in a visible Excel instance that is left running for the user.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim path As String = System.Environment.CurrentDirectory
        Dim AppExcel As Excel.Application
        Try
            ' The file is deleted first, so the export never mixes with a previous run's output.
            If My.Computer.FileSystem.FileExists(path & "\WELVATO_Temp.txt") Then
                My.Computer.FileSystem.DeleteFile(path & "\WELVATO_Temp.txt")
            End If
            GrdReplication.ExportToDelimitedFile(path & "\WELVATO_Temp.txt", C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, _
                     "^", "", "", True)
            AppExcel = New Excel.Application
            ' Format 6 tells Excel to split columns on the character given in the Delimiter
            ' argument, which is the same "^" used for the export.
            AppExcel.Workbooks.Open(path & "\WELVATO_Temp.txt", Type.Missing, _
                                    Type.Missing, 6, Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                                    "^", Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                                    Type.Missing, Type.Missing)
            AppExcel.Visible = True
        Catch ex As Exception
            MsgBox("There was a problem exporting to excel, ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the choice of format and file to the grid's ExportTo.
    ''' </summary>
    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        Try
            GrdReplication.ExportTo()
        Catch ex As Exception
            MsgBox("Unable to export to file ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopyData()
    End Sub
    ''' <summary>
    ''' Builds tab-separated text from the grid's selection: for each selected row, each selected
    ''' column's cell text followed by a tab, then CRLF. Two rows by three columns give two lines
    ''' with three tabs each. Both rows and columns must be selected to produce cells.
    ''' </summary>
    Private Sub CopyData()
        Try
            If GrdReplication.SelectedRows.Count > 0 Then
                Dim st As String = ""
                Dim i As Integer
                ' Copy each row with blank breaks corresponding to the visible cells:
                For Each i In GrdReplication.SelectedRows
                    Dim ib As C1.Win.C1TrueDBGrid.C1DataColumn
                    For Each ib In GrdReplication.SelectedCols
                        st &= ib.CellText(i) & vbTab
                    Next
                    st &= vbCrLf
                Next
                ' False means the text is not kept on the clipboard after the program exits.
                Clipboard.SetDataObject(st, False)
                MessageBox.Show("Range of " & GrdReplication.SelectedCols.Count & _
                 " x " & GrdReplication.SelectedRows.Count & _
                 " cells have been copied to the clipboard in " & _
                 "TAB delimited format")
            Else
                MessageBox.Show("Please select a range of cells")
            End If
        Catch ex As Exception
            MsgBox("Unable to copy data, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Tries the help PDF in the current directory first, then in the application's base directory.
    ''' BaseDirectory already ends with a separator, which is why no backslash is added there.
    ''' Process.Start opens the file with its associated viewer.
    ''' </summary>
    Private Sub AdministratorsGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdministratorsGuideToolStripMenuItem.Click
        Dim ProgramFiles As String
        Try
            ProgramFiles = System.Environment.CurrentDirectory
            System.Diagnostics.Process.Start(ProgramFiles & "\WELVATOHelp.pdf")
        Catch ex As Exception
            Try
                ProgramFiles = System.AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(ProgramFiles & "WELVATOHelp.pdf")
            Catch exp As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & exp.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same two-directory search for the replication guide.
    ''' </summary>
    Private Sub HelpWithReplicationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpWithReplicationToolStripMenuItem.Click
        Dim ProgramFiles As String
        Try
            ProgramFiles = System.Environment.CurrentDirectory
            System.Diagnostics.Process.Start(ProgramFiles & "\WELVATO Replication.pdf")
        Catch ex As Exception
            Try
                ProgramFiles = System.AppDomain.CurrentDomain.BaseDirectory
                System.Diagnostics.Process.Start(ProgramFiles & "WELVATO Replication.pdf")
            Catch exp As Exception
                MsgBox("Unable to locate or open WELVATOHelp.pdf ERROR: " & exp.Message, MsgBoxStyle.OkOnly, "Non Critical ERROR")
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Exact count(*) of one table in the chosen database, on CN and then on the chosen subscriber.
    ''' The results go into LocalRowsOut and DestRowsOut for ValidatePublication.
    ''' </summary>
    Private Sub CountRows(ByVal tblname As String)
        LocalRowsOut = ""
        DestRowsOut = ""
        Cursor.Current = Cursors.WaitCursor
        If CboDatabases.Text.Length = 0 Or CboPublications.Text.Length = 0 Or CboServers.Text.Length = 0 Then
            MsgBox("Please select a valid destination server, database, and publication", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        If tblname = "" Then
            MsgBox("Article is empty, please select a valid row or re-query the grid", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' Brackets the database inline in the same way QuoteIdentifier does for an unbracketed
        ' name.
        strsql = RowCountSql("[" & CboDatabases.Text.Replace("]", "]]") & "]")

        Dim CountCmd As SqlCommand
        Dim LocalRows As Integer
        Dim DestRows As Integer
        Try
            CountCmd = New SqlCommand
            CountCmd.Connection = CN
            CountCmd.CommandText = strsql
            CountCmd.CommandTimeout = 180 ' for slow connections
            CountCmd.Parameters.AddWithValue("@tbl", tblname)
            LocalRows = CountCmd.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Unable to complete row count for single table. Query:" & strsql & vbNewLine & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try
        ' This local hides the field of the same name, so CheckReplicationArticles' connection is
        ' not touched.
        Dim CN_Subscription As New SqlConnection
        Dim AlternateConnection1 As String = GetAlternateConnection(CboServers.Text)
        If AlternateConnection1 <> "" Then
            CN_Subscription.ConnectionString = AlternateConnection1
        Else
            CN_Subscription.ConnectionString = "Data Source=" & CboServers.Text & ";Initial Catalog=" & CboDatabases.Text & ";Integrated Security=True;Connect Timeout=60"
        End If
        ' Open sits outside the Try, so a connection failure here goes to the caller. In
        ' ValidatePublication, that caller's catch drops #repl_records and stops the run.
        CN_Subscription.Open()
        Try
            CountCmd = New SqlCommand
            CountCmd.Connection = CN_Subscription
            CountCmd.CommandText = strsql
            CountCmd.CommandTimeout = 180 ' for slow connections
            CountCmd.Parameters.AddWithValue("@tbl", tblname)
            DestRows = CountCmd.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Unable to complete row count for single table. Query:" & strsql & vbNewLine & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        Finally
            CN_Subscription.Close()
        End Try
        ' The Out fields are cleared on entry and set only here. On any earlier exit they stay
        ' empty, and callers read them without checking.
        LocalRowsOut = LocalRows
        DestRowsOut = DestRows

    End Sub

    ''' <summary>
    ''' Returns the name as one bracketed SQL identifier. Surrounding brackets are removed first and
    ''' doubled "]]" undone, so already-quoted input is not quoted twice. For example, " [a]]b] "
    ''' becomes a]b and then [a]]b], and x becomes [x].
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        Dim n As String = name.Trim()
        If n.Length >= 2 AndAlso n.StartsWith("[") AndAlso n.EndsWith("]") Then
            n = n.Substring(1, n.Length - 2).Replace("]]", "]")
        End If
        Return "[" & n.Replace("]", "]]") & "]"
    End Function

    Private Function RowCountSql(ByVal quotedDb As String) As String
        Return "use " & quotedDb & "; declare @obj int; set @obj = object_id(@tbl); " & _
               "if @obj is null raiserror(N'Invalid object name.', 16, 1) " & _
               "else begin declare @q nvarchar(max); " & _
               "set @q = N'select count(*) from ' + quotename(object_schema_name(@obj)) + N'.' + quotename(object_name(@obj)); " & _
               "exec sp_executesql @q; end"
    End Function

    ''' <summary>
    ''' Shows exact publisher and subscriber counts for the Article in the grid's current row, using
    ''' the database and server chosen in the combos.
    ''' </summary>
    Private Sub RowCountCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RowCountCheckToolStripMenuItem.Click
        'Show the WaitCursor (an hourglass, typically)
        Cursor.Current = Cursors.WaitCursor
        If CboDatabases.Text.Length = 0 Or CboPublications.Text.Length = 0 Or CboServers.Text.Length = 0 Then
            MsgBox("Please select a valid destination server, database, and publication", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        ' Value is the Article cell of the grid's current row, whichever query last filled the
        ' grid.
        Dim tblname As String = GrdReplication.Columns("Article").Value
        If tblname = "" Then
            MsgBox("Article is empty, please select a valid row or re-query the grid", MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If
        strsql = RowCountSql("[" & CboDatabases.Text.Replace("]", "]]") & "]")

        Dim CountCmd As SqlCommand
        Dim LocalCount As Integer
        Dim DestCount As Integer
        Try
            CountCmd = New SqlCommand
            CountCmd.Connection = CN
            CountCmd.CommandText = strsql
            CountCmd.CommandTimeout = 180 ' for slow connections
            CountCmd.Parameters.AddWithValue("@tbl", tblname)
            LocalCount = CountCmd.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Unable to complete row count for single table. Query:" & strsql & vbNewLine & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End Try
        ' Same connection choice as ValidatePublication: the alternate string when one is given,
        ' otherwise integrated security with the publisher's database name.
        Dim CN2 As New SqlConnection
        Dim AlternateConnection1 As String = GetAlternateConnection(CboServers.Text)
        If AlternateConnection1 <> "" Then
            CN2.ConnectionString = AlternateConnection1
        Else
            CN2.ConnectionString = "Data Source=" & CboServers.Text & ";Initial Catalog=" & CboDatabases.Text & ";Integrated Security=True;Connect Timeout=60"
        End If
        Try
            CN2.Open()
            CountCmd = New SqlCommand
            CountCmd.Connection = CN2
            CountCmd.CommandText = strsql
            CountCmd.CommandTimeout = 180 ' for slow connections
            CountCmd.Parameters.AddWithValue("@tbl", tblname)
            DestCount = CountCmd.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Unable to complete row count for single table. Query:" & strsql & vbNewLine & " ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        Finally
            CN2.Close()
        End Try
        ' Both counts come from count(*) rather than sysindexes, so they reflect the rows at the
        ' moment of the check.
        MsgBox("Actual row counts for table: " & tblname & " are." & vbNewLine & "Local Table: " & LocalCount.ToString & vbNewLine & "Dest. Table: " & DestCount.ToString, MsgBoxStyle.OkOnly, "Count Results")

    End Sub

    ' Drops #repl_records on CN after a failed count, so the next validation or scan can create it
    ' again. It fails quietly where the table was never made.
    Private Sub DropReplRecords(ByVal cmd As SqlCommand)
        Try
            cmd.CommandText = "drop table #repl_records"
            cmd.ExecuteNonQuery()
        Catch
        End Try
    End Sub
End Class
