' Shows the rows returned by a server-listing stored procedure in an editable grid and writes grid
' edits back through an OleDb data adapter. On load, the current skin colours are applied to the
' form's controls, then LoadGrid fills a DataSet table named ServerData and binds the grid to it.
' The grid's update events record the first-column value of each edited row, and Save rejects the
' whole batch if any recorded name is not found in strServerNames before it calls the adapter's
' Update. The Save button's colour shows state: yellow after an edit or delete, red after a failed
' save, and default once saved. Each delete goes through a confirmation prompt, and the answer is
' held in a flag that the after-delete handler reads.
Imports System.Data.OleDb
Imports System.Windows.Forms
Public Class WelvatoJobFailCfgServer

    ''' <summary>
    ''' Builds the insert, update and delete commands from the adapter's select command so that
    ''' DA.Update in CmdSave_Click can write changes; it is created only after a successful fill.
    ''' </summary>
    Dim cmdbuilderSettings As OleDbCommandBuilder
    Dim MyCurrencyManager As CurrencyManager
    ''' <summary>
    ''' Replaced with DS on every LoadGrid call; CmdSave_Click updates through whichever pair the
    ''' last load created.
    ''' </summary>
    Dim DA As OleDbDataAdapter
    Dim DS As DataSet
    Dim CurrentRow As Short
    Dim CurPosition As Integer
    ''' <summary>
    ''' Set by BeforeDelete from the user's answer to the prompt and read by AfterDelete; False
    ''' means the delete was confirmed.
    ''' </summary>
    Dim DoNotDelete As Boolean
    ''' <summary>
    ''' Names taken from column 0 of each edited row since the last save or failed check. Indices
    ''' run 0 to 50 at first, and AfterUpdate grows the array when it is full; a row edited twice is
    ''' recorded twice.
    ''' </summary>
    Dim strSvrArray(50) As String
    ''' <summary>
    ''' Number of names held in strSvrArray, which is also the next free index; it is reset to zero
    ''' whenever the array is cleared.
    ''' </summary>
    Dim intSvrCnt As Short
    ''' <summary>
    ''' Grid bookmark captured in BeforeUpdate, that is, the row being committed, so AfterUpdate can
    ''' return to it.
    ''' </summary>
    Dim prevbookmark As Integer
    Dim CurrentBookmark As Integer

    ''' <summary>
    ''' Releases the data objects and the grid on close. Only the command builder is checked for
    ''' Nothing, because LoadGrid creates it after Fill succeeds, while DS and DA are created before
    ''' the fill is attempted.
    ''' </summary>
    Private Sub WelvatoJobFailCfgServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If cmdbuilderSettings IsNot Nothing Then cmdbuilderSettings.Dispose()
        DS.Dispose()
        DA.Dispose()
        GrdServer.Dispose()

    End Sub
    Private Sub WelvatoJobFailCfgServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skinning runs only for a non-default skin. Types are compared with exact equality, so a
        ' control whose class derives from one of these types is not recoloured; only controls
        ' placed directly on the form, plus the contents of tab pages, are visited.
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin


            For Each ctrl As Control In Me.Controls
                Dim T As Type = ctrl.GetType()
                If T = GetType(TextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(Button) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(ListBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(ComboBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(RadioButton) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(GroupBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(CheckBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(Panel) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(RichTextBox) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(MenuStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(Label) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(ToolStrip) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                If T = GetType(DateTimePicker) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' Inside a tab control, each tab page takes the odd-row colours and its child
                ' controls take the main skin colours. A group box on a page gets its children in
                ' the main colours and itself in the odd-row colours.
                If T = GetType(TabControl) Then
                    For Each tb As Control In ctrl.Controls
                        Dim TP As Type = tb.GetType()
                        If TP = GetType(TabPage) Then
                            For Each Tabc As Control In tb.Controls
                                Dim c As Type = Tabc.GetType()
                                If c = GetType(TextBox) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(Button) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(ListBox) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(ComboBox) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(RadioButton) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(CheckBox) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(Label) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(RichTextBox) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(BindingNavigator) Then
                                    Tabc.BackColor = BGSkin
                                    Tabc.ForeColor = FGSkin
                                End If
                                If c = GetType(GroupBox) Then
                                    Dim TGB As Control
                                    For Each TGB In Tabc.Controls
                                        Dim g As Type = TGB.GetType()
                                        If g = GetType(TextBox) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(Button) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(ListBox) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(ComboBox) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(RadioButton) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(CheckBox) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(Label) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(DateTimePicker) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                        If g = GetType(GroupBox) Then
                                            TGB.BackColor = BGSkin
                                            TGB.ForeColor = FGSkin
                                        End If
                                    Next
                                    Tabc.BackColor = OddRowBGSkin
                                    Tabc.ForeColor = OddRowFGSkin
                                End If
                            Next
                            tb.BackColor = OddRowBGSkin
                            tb.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If
                ' The alternating row styles are set on GrdServer by name rather than through
                ' ctrl, so any control of this grid type on the form causes GrdServer to be
                ' restyled.
                If T = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                    Me.GrdServer.OddRowStyle.BackColor = OddRowBGSkin
                    Me.GrdServer.OddRowStyle.ForeColor = OddRowFGSkin
                    Me.GrdServer.EvenRowStyle.BackColor = EvenRowBGSkin
                    Me.GrdServer.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If T = GetType(C1.Win.C1Chart.C1Chart) Then
                    ctrl.BackColor = BGSkin
                    ctrl.ForeColor = FGSkin
                End If
                ' 3D charts take the odd-row colours instead of the main skin colours.
                If T = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctrl.BackColor = OddRowBGSkin
                    ctrl.ForeColor = OddRowFGSkin
                End If
            Next
        End If


        ' The grid is loaded whether or not a skin was applied.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Reads the server rows by executing the stored procedure over the shared connection DlkCN,
    ''' calling DlkConnect first when that connection has not been created. Each call creates new
    ''' adapter and dataset objects, so reloading discards unsaved grid edits.
    ''' </summary>
    Private Sub LoadGrid()
        Dim selectCmd As New OleDbCommand
        selectCmd.CommandText = "exec WELVATO_Failed_Jobs_Server_Select"
        If DlkCN Is Nothing Then
            Call DlkConnect()
        End If
        selectCmd.Connection = DlkCN

        DA = New OleDbDataAdapter(selectCmd)
        DS = New DataSet
        Try
            ' If the fill fails, the error is shown and the method returns before the command
            ' builder and the binding are set, so the grid keeps whatever source it had before.
            DA.Fill(DS, "ServerData")
        Catch ex As Exception
            MsgBox("Problem loading Dataset ServerData Error = " & ex.ToString, , "Error")
            Exit Sub

        End Try

        ' Must exist before any DA.Update call; it derives its statements from the select
        ' command's result schema.
        cmdbuilderSettings = New OleDbCommandBuilder(DA)
        MyCurrencyManager = BindingContext(DS.Tables("ServerData"))
        ' Binding the grid to the table makes grid edits change rows in DS directly, and those
        ' changed rows are what DA.Update later sends.
        GrdServer.DataSource = DS.Tables("ServerData")

    End Sub
    ''' <summary>
    ''' Reloads from the database, dropping unsaved edits; the names recorded in strSvrArray are
    ''' left as they are.
    ''' </summary>
    Private Sub CmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLoad.Click

        Call LoadGrid()


    End Sub
    ''' <summary>
    ''' Checks the recorded names first, then saves. Each name recorded since the last save must
    ''' appear, ignoring case, within strServerNames; Contains makes this a substring test on that
    ''' one string. At the first unknown name the recorded list is cleared and the grid reloaded, so
    ''' none of the pending edits are saved.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim strServerName As String
        Dim i As Integer
        Dim j As Short
        CmdSave.BackColor = SystemColors.Control

        'insure all servers being added already exist in monitored servers
        For j = i To intSvrCnt - 1
            ' i is never assigned, so j runs from 0 to intSvrCnt - 1. When intSvrCnt is 0 the loop
            ' body does not run and the save goes straight to the update.
            strServerName = strSvrArray(j)
            If strServerNames.ToUpper.Contains(strServerName.ToUpper) Then
                'strServerName is there just add it
            Else
                MsgBox("Server " & strServerName & " is not found in current list of monitored servers. You can only add servers that have been previously configured for monitoring. Please check the name and try again", , "ERROR")
                ReDim strSvrArray(50)
                intSvrCnt = 0
                Call LoadGrid()
                Exit Sub
            End If

        Next

        ' The names are cleared once all of them pass, before the update runs, whatever its
        ' outcome.
        ReDim strSvrArray(50)
        intSvrCnt = 0

        Try

            ' Sends the inserted, changed and deleted rows of ServerData using the commands from
            ' the builder.
            DA.Update(DS, "ServerData")

        Catch ex As Exception
            ' Errors are told apart by text in the message. A concurrency exception is reported as
            ' a duplicate record, a message naming the CK_ServerType constraint as a bad server
            ' type, and anything else as generic invalid data.
            If InStr(1, ex.Message, "Concurrency") > 0 Then
                MsgBox("Data is Invalid, duplicate record violation ", , "ERROR")


            Else
                If InStr(1, ex.Message, "CK_ServerType") > 0 Then
                    MsgBox("Valid Servers are 2000, 2005, 2008 , 2012, and 2014. " & ex.Message, , "ERROR")

                Else

                    MsgBox("Data is invalid " & ex.Message, , "ERROR")
                End If
            End If
            ' Red marks the failed save; the edits stay in the grid so the user can correct them
            ' and save again.
            CmdSave.BackColor = System.Drawing.Color.Red

            Exit Sub
        End Try

        CmdSave.BackColor = SystemColors.Control
        ' Reloading after success shows the rows as the database now holds them.
        Call LoadGrid()

    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
    Private Sub GrdServer_AfterDelete(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdServer.AfterDelete
        ' Cancel in the prompt stops the grid delete. If a delete still arrives here flagged, the
        ' row is brought back by reloading, which also drops any other unsaved edits.
        If DoNotDelete = True Then
            Call LoadGrid()
        Else
            ' Yellow marks a delete that is still waiting for Save; the row is removed only from
            ' DS until DA.Update runs.
            CmdSave.BackColor = System.Drawing.Color.Yellow
        End If

    End Sub

    ''' <summary>
    ''' Records the column 0 value of the row just committed. The user's current bookmark is saved,
    ''' the grid is moved to the bookmark captured in BeforeUpdate so the value is read from the
    ''' committed row, and then the user's position is restored.
    ''' </summary>
    Private Sub GrdServer_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdServer.AfterUpdate
        CmdSave.BackColor = System.Drawing.Color.Yellow
        CurrentBookmark = GrdServer.Bookmark
        GrdServer.Bookmark = prevbookmark

        ' Grows the array by 51 slots when it is full. For example, with intSvrCnt at 51 and an
        ' upper bound of 50, ReDim Preserve raises the upper bound to 101 and keeps the 51 names
        ' already recorded.
        If intSvrCnt > UBound(strSvrArray) Then ReDim Preserve strSvrArray(UBound(strSvrArray) + 51)
        strSvrArray(intSvrCnt) = GrdServer.Columns(0).Value
        intSvrCnt = intSvrCnt + 1

        GrdServer.Bookmark = CurrentBookmark
    End Sub

    Private Sub GrdServer_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles GrdServer.BeforeUpdate
        ' Captures the row about to be committed so AfterUpdate can read its values afterwards.
        prevbookmark = GrdServer.Bookmark

    End Sub

    ''' <summary>
    ''' Asks for confirmation before a delete. Cancel both cancels the grid delete and sets
    ''' DoNotDelete for AfterDelete, while OK clears the flag so that an earlier cancel does not
    ''' block a later delete.
    ''' </summary>
    Private Sub GrdServer_BeforeDelete(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles GrdServer.BeforeDelete
        Dim intVar As MsgBoxResult

        intVar = MsgBox("This will delete all references to this server including history are you sure?", MsgBoxStyle.OkCancel, "Are You Sure")
        If intVar = MsgBoxResult.Cancel Then
            DoNotDelete = True
            e.Cancel = True

        Else
            DoNotDelete = False
        End If

    End Sub

End Class
