' Lists the rows of the WELVATO_Job_Filters table in a grid, optionally narrowed to one instance
' chosen in a server drop-down, and lets the user add, edit or delete a filter. On load it calls
' DlkConnect ahead of every query that uses DlkCN, fills the drop-down from a stored procedure,
' fills the grid, then recolours controls when a non-default skin is active. Edits and new records
' go through a separate editor dialog, which gets its key from the shared
' Current_Job_Filter_Instance and Current_Job_Filter_name variables set here before the dialog is
' shown. The grid is reloaded after the dialog closes and after a delete.
Imports System.Data
Imports System.Data.OleDb
Public Class WELVATO_Job_Filters
    ''' <summary>
    ''' Only LoadGrid uses these two fields; each call replaces both with new objects and disposes
    ''' them once the grid is bound.
    ''' </summary>
    Private DA As OleDbDataAdapter
    Private DS As DataSet
    ''' <summary>
    ''' LoadDropDowns runs before LoadGrid, so the box already holds ALL and the server names when
    ''' the grid first loads. If the box text is still empty or ALL at that point, every filter row
    ''' is shown.
    ''' </summary>
    Private Sub WELVATO_Job_Filters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DlkConnect()

        LoadDropDowns()

        LoadGrid()
        ' Skin colours are applied only when strSkin is not "Default". Each check uses Is on the
        ' exact runtime type, so a control derived from one of these classes is not matched and
        ' keeps its colours.
        If Not strSkin = "Default" Then

            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            For Each c As Control In Me.Controls
                Dim t As Type = c.GetType()
                If t Is GetType(TextBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(Button) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(ListBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(ComboBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(RadioButton) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(GroupBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(CheckBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(Panel) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(RichTextBox) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(MenuStrip) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(Label) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(ToolStrip) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If
                If t Is GetType(DateTimePicker) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If

                ' Tab controls are walked two levels down. Tab pages and group boxes on them get
                ' the odd-row colours, while the controls inside get BGSkin and FGSkin. A group
                ' box's own colour is set after its children have been coloured.
                If t Is GetType(TabControl) Then
                    For Each c1 As Control In c.Controls
                        Dim t1 As Type = c1.GetType
                        If t1 Is GetType(TabPage) Then
                            For Each c2 As Control In c1.Controls
                                Dim t2 As Type = c2.GetType
                                If t2 Is GetType(TextBox) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(Button) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(ListBox) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(ComboBox) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(RadioButton) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(CheckBox) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(Label) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(RichTextBox) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(BindingNavigator) Then
                                    c2.BackColor = BGSkin
                                    c2.ForeColor = FGSkin
                                End If
                                If t2 Is GetType(GroupBox) Then
                                    Dim c3 As Control
                                    For Each c3 In c2.Controls
                                        Dim t3 As Type = c3.GetType
                                        If t3 Is GetType(TextBox) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(Button) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(ListBox) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(ComboBox) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(RadioButton) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(CheckBox) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(Label) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If

                                        If t3 Is GetType(DateTimePicker) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If
                                        If t3 Is GetType(GroupBox) Then
                                            c3.BackColor = BGSkin
                                            c3.ForeColor = FGSkin
                                        End If

                                    Next
                                    c2.BackColor = OddRowBGSkin
                                    c2.ForeColor = OddRowFGSkin
                                End If
                            Next

                            c1.BackColor = OddRowBGSkin
                            c1.ForeColor = OddRowFGSkin

                        End If
                    Next
                End If

                ' For the grid, alternating rows come from OddRowStyle and EvenRowStyle, which are
                ' set apart from the control's own back and fore colours.
                If t Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                    GrdJobFilters.OddRowStyle.BackColor = OddRowBGSkin
                    GrdJobFilters.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdJobFilters.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdJobFilters.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If

                If t Is GetType(C1.Win.C1Chart.C1Chart) Then
                    c.BackColor = BGSkin
                    c.ForeColor = FGSkin
                End If

                ' The 3D chart takes the odd-row colours, not the plain skin colours the 2D chart
                ' gets.
                If t Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    c.BackColor = OddRowBGSkin
                    c.ForeColor = OddRowFGSkin
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the server box with ALL followed by every serverName returned by
    ''' WELVATO_Failed_Jobs_List_Servers, in the order returned. If the query fails, a message is
    ''' shown and the box holds only ALL, because Clear and Add run before the query.
    ''' </summary>
    Private Sub LoadDropDowns()
        Try
            CboServer.Items.Clear()
            CboServer.Items.Add("ALL")

            Dim strGenSQL As String
            Dim DlkDataAdapter As OleDbDataAdapter

            strGenSQL = "exec WELVATO_Failed_Jobs_List_Servers "

            DlkDataAdapter = New OleDbDataAdapter(strGenSQL, DlkCN)

            Dim temp As DataSet = New DataSet()
            DlkDataAdapter.Fill(temp, "ServerNameList")
            Dim tempView As DataView = New DataView(temp.Tables("ServerNameList"))
            Dim c As Integer
            For c = 0 To tempView.Count - 1
                CboServer.Items.Add(tempView(c)("serverName"))
            Next c
            tempView.Dispose()
            temp.Dispose()
            DlkDataAdapter.Dispose()
        Catch ex As Exception
            MsgBox("Problems loading Drop Downs Error: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Every change of selection requeries the table with the new server text.
    ''' </summary>
    Private Sub CboServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboServer.SelectedIndexChanged
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Builds a SELECT with display aliases as column headers and binds the result to
    ''' GrdJobFilters. The widths and the column indices used elsewhere in this form depend on the
    ''' order of the selected columns: 0 Instance, 1 Job, 4 Ignore if Recent Success.
    ''' </summary>
    Private Sub LoadGrid()
        Dim cm As New OleDbCommand
        Try
            ' ALL and an empty text both mean no instance filter. Or evaluates both sides, which
            ' is harmless here.
            If CboServer.Text = "ALL" Or CboServer.Text = "" Then
                cm.CommandText = "select instance_name [Instance], job_name [Job], ignore_until_date [Ignore Until Date], ignore_always [Ignore Always], ignore_if_recent_success [Ignore if Recent Success], recent_success_difference [Difference] from  WELVATO_Job_Filters"
            Else
                cm.CommandText = "select instance_name [Instance], job_name [Job], ignore_until_date [Ignore Until Date], ignore_always [Ignore Always], ignore_if_recent_success [Ignore if Recent Success], recent_success_difference [Difference] from  WELVATO_Job_Filters  where Instance_name = ?"
                ' OleDb binds ? placeholders by position, not by name, so this single value fills
                ' the only ? in the query.
                cm.Parameters.AddWithValue("@Instance_name", CboServer.Text)
            End If

            cm.Connection = DlkCN

            DA = New OleDbDataAdapter(cm)

            DS = New DataSet

            ' When the fill fails, the full exception text is shown and the method exits before
            ' rebinding, so the grid keeps showing the previous result.
            Try
                DA.Fill(DS, "JobFilters")
            Catch ex As Exception
                MsgBox("Problem loading Dataset JobFilters Error = " & ex.ToString, , "Error")
                Exit Sub
            End Try

            GrdJobFilters.DataSource = DS.Tables("JobFilters")

            ' Display column 1 is Job and display column 4 is Ignore if Recent Success, taken from
            ' the SELECT order above.
            GrdJobFilters.Splits(0).DisplayColumns(1).Width = 200

            GrdJobFilters.Splits(0).DisplayColumns(4).Width = 150

            DA.Dispose()
            DS.Dispose()

        Catch ex As Exception
            MsgBox("Problems loading Grid ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor for the grid's current row, keyed by instance (column 0) and job name
    ''' (column 1).
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        Dim j As New WELVATO_Job_Filter_Editor

        Try
            ' When the current row's instance value compares equal to Nothing, for example when
            ' there is no current row, the user is told there is nothing to edit and no dialog
            ' opens.
            If GrdJobFilters.Columns(0).Value = Nothing Then
                MsgBox("No Records to Edit", , "Information")
                Exit Sub

            Else
                ' These shared variables are how the editor learns which filter to load, so they
                ' must be set before ShowDialog.
                Current_Job_Filter_Instance = CStr(GrdJobFilters.Columns(0).Value)
                Current_Job_Filter_name = CStr(GrdJobFilters.Columns(1).Value)
            End If

            j.ShowDialog()
            j.Dispose()

            ' The grid is reloaded whatever the dialog's outcome, so any saved change appears.
            LoadGrid()

        Catch ex As Exception
            MsgBox("Problems calling WELVATO_Job_Filter_Editor ERROR: " & ex.Message, , "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Requeries using whatever text the server box currently holds.
    ''' </summary>
    Private Sub CmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLoad.Click
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Deletes the filter matching the current row's instance and job name, with no confirmation,
    ''' then reloads the grid.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim cm As New OleDbCommand
        Try
            cm.Connection = DlkCN

            cm.CommandText = "delete from WELVATO_Job_Filters  where instance_name = ? and job_name = ?"
            ' Concatenating with "" turns a null or DBNull cell into an empty string, so the
            ' parameter always has a string value. The two parameters must be added in the same
            ' order as the ? marks: instance first, then job.
            cm.Parameters.AddWithValue("@instance_name", GrdJobFilters.Columns(0).Value & "")
            cm.Parameters.AddWithValue("@job_name", GrdJobFilters.Columns(1).Value & "")

            ' ExecuteNonQuery returns the number of rows removed, so 0 means no row matched the
            ' pair and the label reports that nothing was deleted.
            If cm.ExecuteNonQuery() > 0 Then
                LblMessage.Text = "Record Deleted Successfully."
            Else
                LblMessage.Text = "No Record Deleted."
            End If
        Catch ex As Exception
            MsgBox("Problems deleting Record Error: " & ex.Message, , "ERROR")

        End Try

        ' The reload runs even when the delete threw, after its error message.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Opens the editor for a new filter, pre-filling the instance with the selected server unless
    ''' ALL is selected.
    ''' </summary>
    Private Sub BtnNewRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewRecord.Click
        Dim j As New WELVATO_Job_Filter_Editor
        Try
            ' An empty box text also leads to an empty instance, through this branch, so only a
            ' real server name is passed on.
            If CboServer.Text <> "ALL" Then
                Current_Job_Filter_Instance = CboServer.Text
            Else
                Current_Job_Filter_Instance = ""
            End If
            ' A new filter has no job yet; a name left from an earlier edit would reopen that filter.
            Current_Job_Filter_name = ""

            j.ShowDialog()
            j.Dispose()

            LoadGrid()

        Catch ex As Exception
            MsgBox("Problems adding new record  Error: " & ex.Message, , "ERROR")
        End Try
    End Sub
End Class
