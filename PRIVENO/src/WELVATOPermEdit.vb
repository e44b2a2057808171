''' <summary>
''' Edits one row of a WELVATO exclusion or ignore table, using a form whose labels and text boxes
''' are filled from the shared values Lbl1 to Lbl8, Col1 to Col8 and CurRecordName, which must be
''' set before the form opens. Load opens a Windows-authenticated OLE DB connection to the server
''' named in strWELVATOServer. It then reveals the editable fields through ChkValidBoxes and, unless
''' strSkin is "Default", recolors the controls. Save chooses an UPDATE by CurRecordName, takes the
''' new values from fixed text boxes and the row key from a Col value, and runs it on that same
''' connection. Closing blanks the shared values and then disposes the connection.
''' </summary>
Public Class WELVATOPermEdit

    Private CNANPerm As System.Data.OleDb.OleDbConnection

    Private Sub WELVATOPermEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection is kept in a field so that every Save reuses it; it stays open until
        ' FormClosed disposes it.
        CNANPerm = New OleDb.OleDbConnection
        CNANPerm.ConnectionString = "Provider=SQLOLEDB.1;OLE DB Services = -2;" & _
                                    "Initial Catalog=WELVATO;" & _
                                    "Integrated Security=SSPI;" & _
                                    "Data Source= " & strWELVATOServer

        ' If Open fails, the error is shown and loading carries on, so the form still appears.
        ' Each later Save then fails inside its own Try, because ExecuteNonQuery needs an open
        ' connection, and the user sees the "Update failed" box.
        Try
            CNANPerm.Open()
        Catch ex As Exception
            MsgBox("Unable to open a connection to WELVATO Error = " & ex.Message.ToString, MsgBoxStyle.OkOnly, "ERROR")
        End Try

        ' Fields are revealed before skinning and whether or not the connection opened.
        ChkValidBoxes()

        Dim ctlin3 As Control = Nothing

        ' With the "Default" skin this whole block is skipped, so the designer's colors stand.
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only direct children of the form are tested here. "Is GetType(...)" matches the
            ' exact type only, so a control derived from, say, TextBox fails every test and keeps
            ' its colors. Children of a top-level GroupBox or Panel are not visited.
            For Each ctl As Control In Me.Controls
                Dim ctlType As Type = ctl.GetType()
                If ctlType Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                ' A TabControl is handled by descending three levels: its tab pages, the controls
                ' on each page, and the controls inside a GroupBox on a page. Nothing deeper is
                ' reached.
                If ctlType Is GetType(TabControl) Then
                    For Each ctlin As Control In ctl.Controls
                        Dim ctlinType As Type = ctlin.GetType()
                        If ctlinType Is GetType(TabPage) Then
                            For Each ctlin2 As Control In ctlin.Controls
                                Dim ctlin2Type As Type = ctlin2.GetType()
                                If ctlin2Type Is GetType(TextBox) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(Button) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(ListBox) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(ComboBox) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(RadioButton) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(CheckBox) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(Label) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(RichTextBox) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(BindingNavigator) Then
                                    ctlin2.BackColor = BGSkin
                                    ctlin2.ForeColor = FGSkin

                                End If
                                If ctlin2Type Is GetType(GroupBox) Then
                                    ' The loop reuses ctlin3, declared before the skin block, as
                                    ' its variable instead of declaring a new one.
                                    For Each ctlin3 In ctlin2.Controls
                                        Dim CTLin3Type As Type = ctlin3.GetType()
                                        If CTLin3Type Is GetType(TextBox) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(Button) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(ListBox) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(ComboBox) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(RadioButton) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(CheckBox) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(Label) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        If CTLin3Type Is GetType(DateTimePicker) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                        ' A GroupBox nested in a GroupBox on a tab page gets the
                                        ' main colors, but its own children are not visited.
                                        If CTLin3Type Is GetType(GroupBox) Then
                                            ctlin3.BackColor = BGSkin
                                            ctlin3.ForeColor = FGSkin

                                        End If
                                    Next
                                    ' The GroupBox gets the odd-row colors after its listed
                                    ' children were given the main colors explicitly, so it stands
                                    ' out from the fields inside it. Children of unlisted types
                                    ' that set no color of their own take on these ambient colors
                                    ' from the container.
                                    ctlin2.BackColor = OddRowBGSkin
                                    ctlin2.ForeColor = OddRowFGSkin

                                End If
                            Next
                            ' The tab page likewise gets the odd-row colors once its contents are
                            ' done, so controls of unlisted types on the page show those colors.
                            ctlin.BackColor = OddRowBGSkin
                            ctlin.ForeColor = OddRowFGSkin

                        End If
                    Next

                End If
                If ctlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                If ctlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                End If
                ' The 3D chart takes the odd-row colors, unlike the 2D chart and the grid, which
                ' take the main ones.
                If ctlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each of the eight slots is handled the same way. Label n and TextBox n get the text from Lbl
    ''' n and Col n and are made visible and enabled only when Lbl n is nonempty and its last two
    ''' characters are not "ID". A slot that fails the test is not touched at all, so it keeps the
    ''' designer's state. VB's And evaluates both sides, but Right of "" returns "", so an empty
    ''' label is harmless.
    ''' </summary>
    Private Sub ChkValidBoxes()
        ' Checks to make sure the ID fields are not filled 
        ' in so they cannot be changed

        If Lbl1 <> "" And Microsoft.VisualBasic.Right(Lbl1, 2) <> "ID" Then
            ' For example, Lbl3 = "DatabaseRole" with Col3 = "db_owner" shows that caption with
            ' that value in TextBox3. Lbl4 = "WELVATO_DatabaseRoleExclusionsID" ends in "ID", so
            ' slot 4 stays as designed, and Save takes the key from Col4 instead.
            Label1.Text = Lbl1
            TextBox1.Text = Col1
            Label1.Enabled = True
            TextBox1.Enabled = True
            Label1.Visible = True
            TextBox1.Visible = True
        End If

        If Lbl2 <> "" And Microsoft.VisualBasic.Right(Lbl2, 2) <> "ID" Then
            Label2.Text = Lbl2
            TextBox2.Text = Col2
            Label2.Enabled = True
            TextBox2.Enabled = True
            Label2.Visible = True
            TextBox2.Visible = True
        End If

        If Lbl3 <> "" And Microsoft.VisualBasic.Right(Lbl3, 2) <> "ID" Then
            Label3.Text = Lbl3
            TextBox3.Text = Col3
            Label3.Enabled = True
            TextBox3.Enabled = True
            Label3.Visible = True
            TextBox3.Visible = True
        End If

        If Lbl4 <> "" And Microsoft.VisualBasic.Right(Lbl4, 2) <> "ID" Then
            Label4.Text = Lbl4
            TextBox4.Text = Col4
            Label4.Enabled = True
            TextBox4.Enabled = True
            Label4.Visible = True
            TextBox4.Visible = True
        End If

        If Lbl5 <> "" And Microsoft.VisualBasic.Right(Lbl5, 2) <> "ID" Then
            Label5.Text = Lbl5
            TextBox5.Text = Col5
            Label5.Enabled = True
            TextBox5.Enabled = True
            Label5.Visible = True
            TextBox5.Visible = True
        End If

        If Lbl6 <> "" And Microsoft.VisualBasic.Right(Lbl6, 2) <> "ID" Then
            Label6.Text = Lbl6
            TextBox6.Text = Col6
            Label6.Enabled = True
            TextBox6.Enabled = True
            Label6.Visible = True
            TextBox6.Visible = True
        End If

        If Lbl7 <> "" And Microsoft.VisualBasic.Right(Lbl7, 2) <> "ID" Then
            Label7.Text = Lbl7
            TextBox7.Text = Col7
            Label7.Enabled = True
            TextBox7.Enabled = True
            Label7.Visible = True
            TextBox7.Visible = True
        End If

        If Lbl8 <> "" And Microsoft.VisualBasic.Right(Lbl8, 2) <> "ID" Then
            Label8.Text = Lbl8
            TextBox8.Text = Col8
            Label8.Enabled = True
            TextBox8.Enabled = True
            Label8.Visible = True
            TextBox8.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Each table name is tested in a separate If. Since the names differ, at most one branch runs
    ''' for a given CurRecordName, and a name not listed here writes nothing and shows no message.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim cndWELVATO As OleDb.OleDbCommand
        Dim sqlDelim As String
        sqlDelim = "','"

        ' For the Databases and Servers records only this notice appears. No later branch matches
        ' them, so nothing is written.
        If CurRecordName = "WELVATO_Databases" Then
            MsgBox("You cannot update a database as it is a major Key record.", MsgBoxStyle.OkOnly, "Sorry")
        End If

        If CurRecordName = "WELVATO_Servers" Then
            MsgBox("You cannot update a server as it is a major Key record.", MsgBoxStyle.OkOnly, "Sorry")
        End If

        If CurRecordName = "WELVATO_DatabaseRoleExclusions" Then

            ' OLE DB binds ? placeholders by position, not by the names given to AddWithValue, so
            ' the calls below must follow the order of the ? marks. The key comes from Col4 as
            ' loaded, not from a text box, so edits on the form cannot change which row is
            ' updated.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_DatabaseRoleExclusions set DatabaseRole = ?" & _
                                              " where WELVATO_DatabaseRoleExclusionsID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@DatabaseRole", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col4)

            Try
                ' Success is reported whenever no exception is raised. The row count that
                ' ExecuteNonQuery returns is not checked, so a key that matches no row still shows
                ' the success text.
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID " & Col4 & " has been updated"
            Catch ex As Exception
                ' Blanking the label removes the text of any earlier success, so it cannot be read
                ' as the result of this save.
                LblMsg.Text = ""
                MsgBox("Update failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        If CurRecordName = "WELVATO_DatabaseUserExclusions" Then

            ' This follows the same pattern as the role branch: the new value comes from TextBox3
            ' and the key from Col4.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_DatabaseUserExclusions set username = ?" & _
                                              " where DatabaseUserExclusionsID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@username", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col4)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID: " & Col4 & " has been updated"
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        If CurRecordName = "WELVATO_DatabaseActionExclusions" Then

            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_DatabaseActionExclusions set Action = ?" & _
                                              " where DatabaseActionExclusionsID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@Action", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col4)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID: " & Col4 & " has been updated"

            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        If CurRecordName = "WELVATO_ObjectExclusions" Then

            ' Three value columns come from TextBox3, TextBox4 and TextBox5, then the key from
            ' Col6, filling the four ? marks in that order.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_ObjectExclusions set grantee = ?" & _
                                              ",object = ?" & _
                                              ",action = ?" & _
                                              " where  WELVATO_ObjectExclusionsID = ? ;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@grantee", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@object", TextBox4.Text)
            cndWELVATO.Parameters.AddWithValue("@action", TextBox5.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col6)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID: " & Col6 & " has been updated."

            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("update failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try
        End If

        If CurRecordName = "WELVATO_ServerRoleExclusions" Then

            ' The server-level tables read the value from TextBox2 instead of TextBox3, with the
            ' key still from Col4.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_ServerRoleExclusions set Roles = ?" & _
                                              " where ServerRoleExclusionsID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@Roles", TextBox2.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col4)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID:" & Col4 & " has been updated."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If


        If CurRecordName = "WELVATO_ServerUserExclusions" Then

            ' Here the key is read from Col3, so for this record the ID is expected in the third
            ' slot, and TextBox3 stays hidden when Lbl3 ends in "ID".
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_ServeruserExclusions set UserName = ?" & _
                                              " where ServerUserExclusionsID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@UserName", TextBox2.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col3)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success record ID:" & Col3 & " has been updated."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        If CurRecordName = "WELVATO_Server_Ignore_Records" Then

            ' Every column, Servername included, is rewritten from TextBox1 to TextBox5, and the
            ' key comes from Col6. IgnoreFlag is sent as whatever text the box holds, and any
            ' conversion is left to the database.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_Server_Ignore_Records set Servername = ?" & _
                                              ", DatabaseName = ?" & _
                                              ", UserName = ?" & _
                                              ", GroupName = ?" & _
                                              ", IgnoreFlag = ?" & _
                                              " where WELVATO_Server_Ignore_Records_ID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@Servername", TextBox1.Text)
            cndWELVATO.Parameters.AddWithValue("@DatabaseName", TextBox2.Text)
            cndWELVATO.Parameters.AddWithValue("@UserName", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@GroupName", TextBox4.Text)
            cndWELVATO.Parameters.AddWithValue("@IgnoreFlag", TextBox5.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col6)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success Server_Ignore_Records ID:" & Col6 & " has been updated."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If

        If CurRecordName = "WELVATO_Database_Ignore_Records" Then

            ' Six value columns come from TextBox1 to TextBox6 and the key from Col7, filling the
            ' seven placeholders in order.
            cndWELVATO = New OleDb.OleDbCommand("update WELVATO_Database_Ignore_Records set Servername = ?" & _
                                              ", DatabaseName = ?" & _
                                              ", Grantee = ?" & _
                                              ", Object = ?" & _
                                              ", Action = ?" & _
                                              ", IgnoreFlag = ?" & _
                                              " where WELVATO_Database_Ignore_Records_ID = ?;", _
                                              CNANPerm)
            cndWELVATO.Parameters.AddWithValue("@Servername", TextBox1.Text)
            cndWELVATO.Parameters.AddWithValue("@DatabaseName", TextBox2.Text)
            cndWELVATO.Parameters.AddWithValue("@Grantee", TextBox3.Text)
            cndWELVATO.Parameters.AddWithValue("@Object", TextBox4.Text)
            cndWELVATO.Parameters.AddWithValue("@Action", TextBox5.Text)
            cndWELVATO.Parameters.AddWithValue("@IgnoreFlag", TextBox6.Text)
            cndWELVATO.Parameters.AddWithValue("@ID", Col7)

            Try
                cndWELVATO.ExecuteNonQuery()
                LblMsg.Text = "Success Database_Ignore_Records ID:" & Col7 & " has been updated."
            Catch ex As Exception
                LblMsg.Text = ""
                MsgBox("Update has failed. Error = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Blanking matters because the shared values outlive this form, and ChkValidBoxes reveals any
    ''' slot whose label is nonempty. Without it, a later edit of a record with fewer columns would
    ''' show stale labels and values in the extra slots. CurRecordName is left as it is.
    ''' </summary>
    Private Sub WELVATOPermEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears all public variables of their contents
        ' before it closes the window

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

    Private Sub WELVATOPermEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the connection opened in Load once the window has closed
        If CNANPerm IsNot Nothing Then
            ' FormClosed follows FormClosing, so the shared values are already blank here. Dispose
            ' releases the connection whether or not Open succeeded, and setting the field to
            ' Nothing makes the guard skip any repeated call.
            CNANPerm.Dispose()
            CNANPerm = Nothing
        End If
    End Sub

End Class
