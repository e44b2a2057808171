' Edits one setting: the "SQL Library" folder path stored in WELVATO_Configuration under the group
' 'myquery'. On load, the form opens a connection held in a form-level field, reads the stored
' path into the text box, and recolors its controls when a non-default skin is active. The browse
' button fills the text box from a folder dialog, and Save writes the text box back with an
' update-then-insert. Save uses the connection set up during load, so it only succeeds if that
' connection opened; otherwise its command throws and the failure is reported.
Imports System.IO
Imports System.Data.SqlClient
Public Class WELVATO_MyQuery_Options
    ''' <summary>
    ''' Shared by Load and Save. Load replaces this instance with one that has a connection string
    ''' and is opened. Save reuses it without opening it, so Save depends on Load having run first.
    ''' </summary>
    Dim WELVATO_CN As New SqlClient.SqlConnection
    ''' <summary>
    ''' Writes the setting as an upsert: update first, and insert only when the update touched no
    ''' row. For example, on a table without the row, the first save updates 0 rows and inserts one.
    ''' A second save updates 1 row and skips the insert. If duplicate rows exist, the update
    ''' changes all of them, rows is above 0, and no insert happens.
    ''' </summary>
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        Dim COM As New SqlClient.SqlCommand
        Dim rows As Integer
        COM.Connection = WELVATO_CN
        Try

            COM.CommandText = "update WELVATO_Configuration set SettingValue = @SettingValue where [Group] = 'myquery' and Setting = 'SQL Library'; "
            ' The parameter is added once and stays in the command's Parameters collection after
            ' CommandText is changed, so the insert below reuses the same @SettingValue without
            ' adding it again.
            COM.Parameters.AddWithValue("@SettingValue", Txt_SQL_Library.Text)
            ' ExecuteNonQuery returns the number of rows the update affected, and that count
            ' decides whether the insert runs.
            rows = COM.ExecuteNonQuery()
            If rows = 0 Then
                COM.CommandText = "Insert into WELVATO_Configuration ([Group],Setting,SettingValue) values ('myquery','SQL Library',@SettingValue)"
                COM.ExecuteNonQuery()
            End If

        Catch ex As Exception
            ' An exception from either the update or the insert lands here, including one from an
            ' unopened connection.
            MsgBox("There was a problem updating the MyQuery Options ERROR:" & ex.Message, , "ERROR")
            LblMessage.Text = "Failure to update"
            ' Leaving here keeps the success text below from overwriting the failure label.
            Exit Sub
        End Try

        ' Reached only when both statements ran without an exception.
        LblMessage.Text = "Success Default settings have been changed. "
    End Sub

    ''' <summary>
    ''' Runs in order: connect, read the setting, then apply the skin. Each step is wrapped
    ''' separately, so a failed connection is reported but the method carries on. The read then
    ''' fails on the unopened connection and shows a second message, and the text box keeps its
    ''' designer value.
    ''' </summary>
    Private Sub WELVATO_MyQuery_Options_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim COM As New SqlClient.SqlCommand

        Try
            WELVATO_CN = New SqlClient.SqlConnection
            ' Uses Windows integrated security against the WELVATO catalog on strWELVATOServer, and
            ' waits up to 10 seconds for the connection.
            WELVATO_CN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security=True;Connect Timeout=10"
            WELVATO_CN.Open()
        Catch ex As Exception
            MsgBox("Unable to open a connection to the WELVATO Database in WELVATO MyQuery Options, Error: " & ex.Message, , "ERROR")
        End Try

        Try
            COM.Connection = WELVATO_CN
            COM.CommandText = "select SettingValue from WELVATO_Configuration where [Group] = 'myquery' and Setting = 'SQL Library'; "
            ' If no matching row exists, ExecuteScalar returns Nothing and the text box ends up
            ' empty. A NULL SettingValue comes back as DBNull, which CStr cannot convert, so it
            ' goes to the catch and its message instead.
            Txt_SQL_Library.Text = CStr(COM.ExecuteScalar())
        Catch ex As Exception
            MsgBox("Unable to load the screen for MyQuery Configuration Options Error: " & ex.Message, , "ERROR")
        End Try
        ' Under the "Default" skin the designer colors stay as they are. Any other skin name
        ' recolors the form with the shared BGSkin/FGSkin and OddRowBGSkin/OddRowFGSkin values.
        Select Case strSkin
            Case "Default"
            Case Else
                Dim Pcolorset As C1.Win.C1Chart3D.ColorSetEnum
                Pcolorset = CType(ModLocal.Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
                Dim PcolorGeneration As C1.Win.C1Chart.ColorGeneration
                PcolorGeneration = CType(ModLocal.PcolorGeneration, C1.Win.C1Chart.ColorGeneration)
                Me.BackColor = BGSkin
                Me.ForeColor = FGSkin

                Dim ctl As System.Windows.Forms.Control
                Dim [CType] As System.Type
                ' Only the form's direct children are visited. Types are compared for exact
                ' equality, so a control whose class derives from one of the listed types does not
                ' match any branch and keeps its colors.
                For Each ctl In Me.Controls
                    [CType] = ctl.GetType()
                    If [CType] = GetType(System.Windows.Forms.TextBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.Button) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.ListBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.ComboBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.RadioButton) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    ' A GroupBox placed directly on the form is recolored itself, but the controls
                    ' inside it are not visited. Only group boxes inside a tab page have their
                    ' children recolored.
                    If [CType] = GetType(System.Windows.Forms.GroupBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.CheckBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.Panel) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.RichTextBox) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.MenuStrip) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.Label) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.ToolStrip) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(System.Windows.Forms.DateTimePicker) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    ' A TabControl is handled by descending into it rather than recoloring it. Its
                    ' TabPages, and any GroupBoxes on those pages, take the odd-row colors, while
                    ' the ordinary controls inside them take the normal skin colors. The
                    ' TabControl's own colors are left unchanged.
                    If [CType] = GetType(System.Windows.Forms.TabControl) Then
                        For Each TabPg As System.Windows.Forms.Control In ctl.Controls
                            Dim TabPgCType As System.Type
                            TabPgCType = TabPg.GetType()
                            If TabPgCType = GetType(System.Windows.Forms.TabPage) Then

                                For Each TabItem As System.Windows.Forms.Control In TabPg.Controls
                                    Dim TabItemCType As System.Type
                                    TabItemCType = TabItem.GetType()
                                    If TabItemCType = GetType(System.Windows.Forms.TextBox) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.Button) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.ListBox) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.ComboBox) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.RadioButton) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.CheckBox) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.Label) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.RichTextBox) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    If TabItemCType = GetType(System.Windows.Forms.BindingNavigator) Then
                                        TabItem.BackColor = BGSkin
                                        TabItem.ForeColor = FGSkin
                                    End If
                                    ' Only one level of grouping is walked here. A GroupBox nested
                                    ' inside this one gets BGSkin/FGSkin at the branch below, but
                                    ' its own children are not visited.
                                    If TabItemCType = GetType(System.Windows.Forms.GroupBox) Then
                                        Dim GroupItem As System.Windows.Forms.Control
                                        For Each GroupItem In TabItem.Controls
                                            Dim GrpItmType As System.Type
                                            GrpItmType = GroupItem.GetType()
                                            If GrpItmType = GetType(System.Windows.Forms.TextBox) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.Button) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.ListBox) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.ComboBox) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.RadioButton) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.CheckBox) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.Label) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.DateTimePicker) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If
                                            If GrpItmType = GetType(System.Windows.Forms.GroupBox) Then
                                                GroupItem.BackColor = BGSkin
                                                GroupItem.ForeColor = FGSkin
                                            End If

                                        Next GroupItem
                                        ' The group box is colored after its children, so it shows
                                        ' the odd-row colors behind the normal-colored controls it
                                        ' contains.
                                        TabItem.BackColor = OddRowBGSkin
                                        TabItem.ForeColor = OddRowFGSkin
                                    End If
                                Next TabItem
                                ' The tab page takes the odd-row colors, which sets it apart from
                                ' the normal-colored controls placed on it.
                                TabPg.BackColor = OddRowBGSkin
                                TabPg.ForeColor = OddRowFGSkin
                            End If
                        Next TabPg
                    End If
                    ' Grid and chart controls from the C1 libraries need their own branches,
                    ' because the exact type comparison above only matches the listed standard
                    ' Windows Forms types.
                    If [CType] = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    If [CType] = GetType(C1.Win.C1Chart.C1Chart) Then
                        ctl.BackColor = BGSkin
                        ctl.ForeColor = FGSkin
                    End If
                    ' Unlike the 2D chart above, the 3D chart takes the odd-row colors.
                    If [CType] = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                        ctl.BackColor = OddRowBGSkin
                        ctl.ForeColor = OddRowFGSkin
                    End If

                Next ctl
        End Select

    End Sub


    ''' <summary>
    ''' Only fills the text box; nothing is stored until Save is clicked.
    ''' </summary>
    Private Sub CmdGetFiles_Click(sender As System.Object, e As System.EventArgs) Handles CmdGetFiles.Click
        Dim dialog As FolderBrowserDialog = New FolderBrowserDialog
        Dim dd As DialogResult

        ' Personal is the user's Documents folder, so the dialog tree starts there and the user
        ' can only browse folders beneath it.
        dialog.RootFolder = Environment.SpecialFolder.Personal
        dialog.Description = "Select the default SQL folder path"

        dd = dialog.ShowDialog()
        ' On Cancel or close, the text box keeps its previous value.
        If dd = Windows.Forms.DialogResult.OK Then
            Txt_SQL_Library.Text = dialog.SelectedPath
        End If

        ' Set whether or not a folder was chosen, replacing any earlier success or failure text
        ' with a marker.
        LblMessage.Text = "*"
    End Sub
End Class
